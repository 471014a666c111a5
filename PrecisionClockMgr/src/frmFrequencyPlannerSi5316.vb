''' <summary>
''' A two-panel dialog for choosing an Si5316 frequency plan. The options panel lets the user pick
''' an input range and pre-fills a default frequency for it. Next runs the plan search and fills
''' PlanAnswer and LoopBandwidthAnswer from its result. It then computes the loop bandwidth and
''' lock-range text and shows everything on the results panel. The caller reads the two properties
''' after the dialog closes with OK.
''' </summary>
Public Class frmFrequencyPlannerSi5316

    ''' <summary>
    ''' Written only in btnNext1_Click and exposed to the caller through PlanAnswer.
    ''' </summary>
    Private _answer As FrequencyPlanner.FrequencyPlanValuesSi5316
    Public ReadOnly Property PlanAnswer() As FrequencyPlanner.FrequencyPlanValuesSi5316
        Get
            Return _answer
        End Get
    End Property

    ''' <summary>
    ''' Computed from _answer, so it describes the same plan that PlanAnswer returns.
    ''' </summary>
    Private _bwAnswer As FrequencyPlanner.LoopBandwidthValues
    Public ReadOnly Property LoopBandwidthAnswer() As FrequencyPlanner.LoopBandwidthValues
        Get
            Return _bwAnswer
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmFrequencyPlannerSi5316_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The dialog always opens on the options panel, with results hidden.
        pOptions.Visible = True
        pResults.Visible = False
        With Me.cbxCkin1Range.Items
            .Add("19.38 to 22.28 MHz (FRQSEL[1:0] = LL)")
            .Add("38.75 to 44.56 MHz (FRQSEL[1:0] = LM)")
            .Add("77.50 to 89.13 MHz (FRQSEL[1:0] = LH)")
            .Add("155.00 to 178.25 MHz (FRQSEL[1:0] = ML)")
            .Add("310.00 to 356.50 MHz (FRQSEL[1:0] = MM)")
            .Add("620.00 to 710.00 MHz (FRQSEL[1:0] = MH)")
        End With
        ' Setting index 0 already raises SelectedIndexChanged, which sets 19.44, so the next line
        ' repeats that value.
        Me.cbxCkin1Range.SelectedIndex = 0
        nudFin.Value = 19.44D
    End Sub

    Private Sub cbxCkin1Range_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxCkin1Range.SelectedIndexChanged
        ' Each range index maps to a default frequency inside that range, for example index 3
        ' gives 155.52 MHz, which lies in 155.00 to 178.25 MHz.
        If cbxCkin1Range.SelectedIndex = 0 Then
            nudFin.Value = 19.44D
        ElseIf cbxCkin1Range.SelectedIndex = 1 Then
            nudFin.Value = 38.88D
        ElseIf cbxCkin1Range.SelectedIndex = 2 Then
            nudFin.Value = 77.76D
        ElseIf cbxCkin1Range.SelectedIndex = 3 Then
            nudFin.Value = 155.52D
        ElseIf cbxCkin1Range.SelectedIndex = 4 Then
            nudFin.Value = 311.04D
        ElseIf cbxCkin1Range.SelectedIndex = 5 Then
            nudFin.Value = 622.08D
        End If
    End Sub

    Private Sub btnNext1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext1.Click
        lblInstructions.Visible = True
        btnOk.Enabled = True

        'do your thang boy
        Dim plan As New FrequencyPlanner.FrequencyPlanSi5316
        Try

            ' The control holds MHz, and FindSolution takes Hz, so 19.44 becomes 19,440,000.
            _answer = plan.FindSolution(CLng(nudFin.Value * 1000000D))

            'get the loop bandwidth
            Dim lb As New FrequencyPlanner.LoopBandwidth(PrecisionClock.ChipTypeOption.Si5316)
            ' Must follow FindSolution because the bandwidths are derived from the found plan.
            _bwAnswer = lb.CalculateBandwidths(_answer)

            'print that
            rtbResults.Text = _answer.ToString + _
                Glue.CreateLoopBWAnswer(PrecisionClock.ChipTypeOption.Si5316, _bwAnswer)

            'add range estimate
            Dim lr As New FrequencyPlanner.LockRange(PrecisionClock.ChipTypeOption.Si5316)
            rtbResults.Text &= lr.FindRange(_answer).ToString

        Catch ex As Exception
            ' A failure in the search, the bandwidth step or the lock-range step all arrive here.
            ' OK is then disabled so a failed result cannot be accepted.
            rtbResults.Text = _
                "No frequency plan was found for the provided input frequency of " & _
                nudFin.Value.ToString & "." & vbCrLf & vbCrLf & "The valid frequency ranges are about +\-15% around 19.44MHz, 38.88MHz, 77.76MHz, 155.52MHz, 311.04MHz, and 622.08MHz. Try one of the other Any-Rate Precision Clock devices for more frequency plan flexibilty."

            lblInstructions.Visible = False
            btnOk.Enabled = False
        End Try

        'transition to the results panel
        pOptions.Visible = False
        ' Runs on both success and failure, so the user always sees either the results or the
        ' error text.
        pResults.Visible = True
    End Sub

    Private Sub btnCancel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel1.Click, btnCancel2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnBack2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack2.Click
        ' Going back keeps the earlier answers, and pressing Next again recomputes them.
        pOptions.Visible = True
        pResults.Visible = False
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' OK is reachable only after a search that threw no exception.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
