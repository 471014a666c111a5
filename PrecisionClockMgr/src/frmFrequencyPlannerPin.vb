' A four-step wizard dialog that leads the user from chip configuration to input frequency, output
' frequency and results, and picks a pin-controlled frequency plan for the chip type the caller
' sets. Each Next handler asks the FrequencyPlanner classes for data, fills the next list box and
' switches panels through MakePanelVisible. The steps pass state forward in _freqType,
' _inputFreqList and _freqPlans. The results step stores the chosen plan, loop bandwidth and
' divider answers for the caller to read through the read-only properties. OK is enabled only when
' that step finishes without an exception, and it closes the dialog with DialogResult.OK.
Option Explicit On 

Public Class frmFrequencyPlannerPin
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Selects which of the four wizard panels MakePanelVisible shows; the members follow the order
    ''' of the steps.
    ''' </summary>
    Private Enum PanelOption
        Configuration = 0
        InputFreq = 1
        OutputFreq = 2
        Results = 3
    End Enum

#End Region

    ' Constants
    Private Const FORM_TITLE As String = "DSPLLsim: Frequency Planner"
    ''' <summary>
    ''' Shown by btnNextIn when the chosen input frequency yields no plan entries.
    ''' </summary>
    Private Const NO_ANSWER As String = "No frequency plan options are available for the defined configuration. Please try again or use an I2C/SPI-controlled device."

    ' Module level variables
    Private _freqType As FrequencyPlanner.FrequencyPlanPin.FrequencyTypeOption
    ''' <summary>
    ''' Input frequencies in Hz from GetInputFreqs; btnNextIn reads it by
    ''' lbxInputFreqs.SelectedIndex, so the list box must keep the same order as this list.
    ''' </summary>
    Private _inputFreqList As ArrayList
    ''' <summary>
    ''' FrequencyPlanValuesPin entries for the chosen input, index-aligned with lbxOutputFreqs in
    ''' the same way.
    ''' </summary>
    Private _freqPlans As ArrayList
    Private _planAnswer As FrequencyPlanner.FrequencyPlanValuesPin
    ''' <summary>
    ''' Reset to Nothing at the start of each results step so a failed calculation doesn't leave an
    ''' earlier answer readable.
    ''' </summary>
    Private _bwAnswer As FrequencyPlanner.LoopBandwidthValues
    ''' <summary>
    ''' Set only for CDCS56804 and CDCS56403; for other chips it stays Nothing after the results
    ''' step.
    ''' </summary>
    Private _div34Answer As FrequencyPlanner.Div34Values

    ''' <summary>
    ''' Assigned only by the ChipType setter; Load uses it for the title, so the setter should run
    ''' before the form is shown.
    ''' </summary>
    Private _chipType As PrecisionClock.ChipTypeOption

#Region "Properties"

    ''' <summary>
    ''' The spinner's Decimal Value is converted implicitly to Integer.
    ''' </summary>
    Public ReadOnly Property CountOutput() As Integer
        Get
            Return nudCountOutput.Value
        End Get
    End Property

    Public ReadOnly Property CountInput() As Integer
        Get
            Return nudCountInput.Value
        End Get
    End Property

    Public ReadOnly Property PlanAnswer() As FrequencyPlanner.FrequencyPlanValuesPin
        Get
            Return _planAnswer
        End Get
    End Property

    ''' <summary>
    ''' Can be True only for CDCS56804, because the ChipType setter hides and clears the checkbox
    ''' for the other listed chips.
    ''' </summary>
    Public ReadOnly Property UseFsync() As Boolean
        Get
            Return cbxEnableFSYNC.Checked
        End Get
    End Property

    Public ReadOnly Property PlanAnswerBW() As FrequencyPlanner.LoopBandwidthValues
        Get
            Return _bwAnswer
        End Get
    End Property

    Public ReadOnly Property PlanDiv34() As FrequencyPlanner.Div34Values
        Get
            Return _div34Answer
        End Get
    End Property

    ''' <summary>
    ''' Sets the largest input and output counts each chip allows and shows FSYNC only for
    ''' CDCS56804; FSYNC is unchecked in every listed case. An unlisted value leaves the controls
    ''' unchanged but is still stored.
    ''' </summary>
    Public WriteOnly Property ChipType() As PrecisionClock.ChipTypeOption
        Set(ByVal Value As PrecisionClock.ChipTypeOption)
            Select Case Value
                Case PrecisionClock.ChipTypeOption.CDCM61001
                    nudCountInput.Maximum = 2
                    nudCountOutput.Maximum = 1
                    cbxEnableFSYNC.Visible = False
                    cbxEnableFSYNC.Checked = False
                Case PrecisionClock.ChipTypeOption.CDCM61002
                    nudCountInput.Maximum = 2
                    nudCountOutput.Maximum = 2
                    cbxEnableFSYNC.Visible = False
                    cbxEnableFSYNC.Checked = False
                Case PrecisionClock.ChipTypeOption.CDCM61004
                    nudCountInput.Maximum = 2
                    nudCountOutput.Maximum = 2
                    cbxEnableFSYNC.Visible = False
                    cbxEnableFSYNC.Checked = False
                Case PrecisionClock.ChipTypeOption.CDCS56403
                    nudCountInput.Maximum = 4
                    nudCountOutput.Maximum = 5
                    cbxEnableFSYNC.Visible = False
                    cbxEnableFSYNC.Checked = False
                Case PrecisionClock.ChipTypeOption.CDCS56804
                    nudCountInput.Maximum = 4
                    nudCountOutput.Maximum = 5
                    cbxEnableFSYNC.Visible = True
                    cbxEnableFSYNC.Checked = False
            End Select

            _chipType = Value
        End Set
    End Property

#End Region

    Private Sub frmFrequencyPlanner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts each showing on the configuration panel with no answer, no summary and OK
        ' disabled.
        rtbAnswer.Text = ""
        Me.Text = FORM_TITLE & " for " & _chipType.ToString
        btnOk.Enabled = False
        lblCurrentOptions.Text = ""
        MakePanelVisible(PanelOption.Configuration)
    End Sub

    Private Sub cbxEnableFSYNC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxEnableFSYNC.CheckedChanged
        If cbxEnableFSYNC.Checked Then         ' Disable CountInput
            ' With FSYNC on a CDCS56804, the counts are forced to that chip's maxima (4 in, 5 out)
            ' and locked. Unchecking unlocks the spinners but keeps the forced values.
            If _chipType = PrecisionClock.ChipTypeOption.CDCS56804 Then
                nudCountInput.Value = 4
                nudCountOutput.Value = 5
                nudCountInput.Enabled = False
                nudCountOutput.Enabled = False
            End If
        Else                                 ' Enable CountInput
            nudCountInput.Enabled = True
            nudCountOutput.Enabled = True
        End If
    End Sub

    Private Sub btnNextConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNextConfig.Click
        ' The constructor flag is True only for CDCM61004 and CDCS56804; btnNextIn builds its
        ' planner with the same expression so both steps query consistently.
        Dim pReq As New FrequencyPlanner.FrequencyPlanPin(_chipType = PrecisionClock.ChipTypeOption.CDCM61004 Or _chipType = PrecisionClock.ChipTypeOption.CDCS56804)

        rtbAnswer.Text = ""
        btnOk.Enabled = False           ' Otherwise, the user could just click on the one already in the box

        ' Find out what type of frequency device is to be used
        If rbDatacom.Checked Then
            ' If no radio button is checked, _freqType keeps whatever value it had from an earlier
            ' pass.
            _freqType = FrequencyPlanner.FrequencyPlanPin.FrequencyTypeOption.Datacom
        ElseIf rbSonet.Checked Then
            _freqType = FrequencyPlanner.FrequencyPlanPin.FrequencyTypeOption.SONET
        ElseIf rbSonetToDatacom.Checked Then
            _freqType = FrequencyPlanner.FrequencyPlanPin.FrequencyTypeOption.SONETtoDatacom
        End If

        ' Find all the input frequencies needed to derive the list of possible output frequencies
        _inputFreqList = pReq.GetInputFreqs(_freqType)
        lbxInputFreqs.Items.Clear()
        For i As Integer = 0 To _inputFreqList.Count - 1
            ' Shown as MHz; for example 25,000,000 Hz is added as 25.
            Dim index As Integer = lbxInputFreqs.Items.Add(CLng(_inputFreqList(i)) / 1000000)
            index.ToString("f6")
        Next
        ' Preselecting the first entry gives btnNextIn a selected index to look up in
        ' _inputFreqList.
        lbxInputFreqs.SelectedIndex = 0

        MakePanelVisible(PanelOption.InputFreq)

    End Sub

    Private Sub btnNextIn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNextIn.Click

        Dim pReq As New FrequencyPlanner.FrequencyPlanPin(_chipType = PrecisionClock.ChipTypeOption.CDCM61004 Or _chipType = PrecisionClock.ChipTypeOption.CDCS56804)
        Dim index As Integer ' for the list box

        ' The Hz value behind the selected MHz entry.
        Dim fin As Int64 = _inputFreqList(lbxInputFreqs.SelectedIndex)
        ' The FSYNC state is passed so the planner can limit the entries it returns.
        _freqPlans = pReq.GetEntries(_freqType, fin, cbxEnableFSYNC.Checked)
        lbxOutputFreqs.Items.Clear()
        For i As Integer = 0 To _freqPlans.Count - 1
            ' fout is shown in MHz; for example 156,250,000 Hz appears as 156.25.
            index = lbxOutputFreqs.Items.Add(CType(_freqPlans(i), FrequencyPlanner.FrequencyPlanValuesPin).fout / 1000000)
            index.ToString("f6")
        Next
        ' No plan for the chosen input leaves the user on the input step with a message.
        If lbxOutputFreqs.Items.Count = 0 Then
            MessageBox.Show(NO_ANSWER, FORM_TITLE)
            Exit Sub
        End If
        lbxOutputFreqs.SelectedIndex = 0

        ' Summary for the later panels; for example fin = 19,440,000 is shown as "19.440000 MHz".
        lblCurrentOptions.Text = "Frequency Type = " & _freqType.ToString & ControlChars.CrLf & _
                                 "Input Frequency = " & (fin / 1000000).ToString("f6") & " MHz"

        ' Show the attainable output frequencies
        MakePanelVisible(PanelOption.OutputFreq)

    End Sub

    Private Sub btnNextOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNextOut.Click
        ' Clears the previous result and disables OK before any calculation, so OK can't accept a
        ' stale answer.
        rtbAnswer.Text = ""
        btnOk.Enabled = False
        _bwAnswer = Nothing
        _div34Answer = Nothing

        ' Give the user answers
        _planAnswer = CType(_freqPlans(lbxOutputFreqs.SelectedIndex), FrequencyPlanner.FrequencyPlanValuesPin)
        ' The plan text is written outside the Try, but the Catch below replaces the whole text,
        ' including this part.
        rtbAnswer.Text = Glue.WriteFreqPlanAnswer(_planAnswer, cbxEnableFSYNC.Checked, _chipType)

        ' Calculate the loop bandwidth
        Try
            Dim pLBW As New FrequencyPlanner.LoopBandwidth(_chipType)
            ' Bandwidth, lock range and dividers are all derived from the same selected plan, and
            ' their text is appended in that order.
            _bwAnswer = pLBW.CalculateBandwidths(_planAnswer)

            rtbAnswer.Text &= Glue.CreateLoopBWAnswer(_chipType, _bwAnswer)

            'Add in other special cases
            Dim lr As New FrequencyPlanner.LockRange(_chipType)
            ' The lock range is appended through its ToString form.
            rtbAnswer.Text &= lr.FindRange(_planAnswer).ToString

            ' If a CDCS56804 or CDCS56403 chip is being used
            If _chipType = PrecisionClock.ChipTypeOption.CDCS56804 Or _chipType = PrecisionClock.ChipTypeOption.CDCS56403 Then
                Dim d34 As New FrequencyPlanner.Div34(_chipType)
                ' The divider answer is kept in _div34Answer so the caller can read it through
                ' PlanDiv34.
                _div34Answer = d34.FindDividers(_planAnswer, False)
                rtbAnswer.Text &= Glue.CreateDIV34Answer(_div34Answer)
            End If

            ' Reached only when every calculation above succeeded; this is the only place OK is
            ' enabled.
            btnOk.Enabled = True
        Catch ex As Exception
            ' OK stays disabled here, although _planAnswer, and possibly _bwAnswer, already hold
            ' values from this attempt.
            rtbAnswer.Text = "No answer is available for the provided inputs. " & ex.Message
        End Try

        ' Make the results visible
        MakePanelVisible(PanelOption.Results)

    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Lets the caller know the answer properties hold a complete result.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' One handler serves the Cancel button on each of the four panels.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelConfig.Click, btnCancelIn.Click, btnCancelOut.Click, btnCancelResults.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows exactly one panel and hides the other three, so only the current step's controls can
    ''' be used.
    ''' </summary>
    Private Sub MakePanelVisible(ByVal p As PanelOption)

        Select Case p
            Case PanelOption.Configuration
                pConfiguration.Visible = True
                pInputFreq.Visible = False
                pOutputFreq.Visible = False
                pResults.Visible = False
            Case PanelOption.InputFreq
                pConfiguration.Visible = False
                pInputFreq.Visible = True
                pOutputFreq.Visible = False
                pResults.Visible = False
            Case PanelOption.OutputFreq
                pConfiguration.Visible = False
                pInputFreq.Visible = False
                pOutputFreq.Visible = True
                pResults.Visible = False
            Case PanelOption.Results
                pConfiguration.Visible = False
                pInputFreq.Visible = False
                pOutputFreq.Visible = False
                pResults.Visible = True
        End Select

    End Sub

    ''' <summary>
    ''' Back buttons only switch panels; lists and answers stay until the next Next click rebuilds
    ''' them.
    ''' </summary>
    Private Sub btnBackResults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBackResults.Click
        MakePanelVisible(PanelOption.OutputFreq)
    End Sub

    Private Sub btnBackInputFreq_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBackIn.Click
        MakePanelVisible(PanelOption.Configuration)
    End Sub

    Private Sub btnBackOutputFreq_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBackOut.Click
        MakePanelVisible(PanelOption.InputFreq)
    End Sub

End Class
