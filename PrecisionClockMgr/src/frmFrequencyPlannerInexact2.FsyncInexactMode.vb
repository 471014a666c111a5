' Runs the inexact-mode steps of a wizard-style form in which one panel is visible at a time. The
' Next button on the search panel calls the inexact planner and fills a grid with candidate plans,
' which are kept in _answers. The user's row choice becomes _selected. That choice seeds the N3
' dividers for CKIN2–4 and the low-speed dividers for CKOUT2–5. After HandleError validates them,
' everything is copied into _planAnswer and the inexact details are appended to the results text.
' The Next and Back handlers must run in order, because each one reads _answers, _selected or
' _planAnswer as left by an earlier step. The _cameFromExactMode and _cameFromCkinrate flags
' decide where Back on the results panel leads.
Imports System.Math

Partial Public Class frmFrequencyPlannerInexact2
    Inherits System.Windows.Forms.Form


#Region "Local Members"

#End Region


#Region "Functions for FSYNC Inexact Mode"

#Region "Search Refinement"
    Private Sub btnNextSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextSearch.Click
        ' The grid is rebuilt before the panel is shown, so the plans panel never displays rows
        ' from an earlier search.
        RunInexactMode()

        MakePanelVisible(PanelOption.PossiblePlans)
    End Sub

    ''' <summary>
    ''' Updates the possible frequency plans table with the inexact plans which fall inside the spec.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RunInexactMode()
        ' Get all frequency plans
        Dim allAnswers As FrequencyPlanner.FrequencyPlanListInexact

        ' Instantiate the class for doing all the work
        Dim fpfr As New FrequencyPlanner.FrequencyPlanInexact

        ' These are Shared fields, so the limits apply to every FrequencyPlanInexact and not only
        ' to fpfr, and they must be set before GetFrequencyPlans runs. The F3 control is in kHz
        ' and is scaled to Hz, so 2 becomes 2000.
        FrequencyPlanner.FrequencyPlanInexact.MAXIMUM_FOUT_ERROR_PPM = nudMaximumError.Value
        FrequencyPlanner.FrequencyPlanInexact.MINIMUM_F3_LIMIT_HZ = nudMinimumF3.Value * 1000

        allAnswers = fpfr.GetFrequencyPlans(ctlFreqs.InputFrequencyHz, ctlFreqs.RatioNumerator, ctlFreqs.RatioDenominator)

        ' Remove the redundant Fosc values based on the checkbox
        If Me.cbxEnableUniqueFosc.Checked = True Then
            ' _answers holds either the filtered list or the full list; this is the list that row
            ' selection, CSV saving and the later steps all index into.
            _answers = fpfr.GetUniqueFoscValues(allAnswers)
        Else
            _answers = allAnswers
        End If

        ' Unbinding first ensures that a search with no results leaves no stale rows behind the
        ' hidden grid.
        dgPlans.DataSource = Nothing
        ' With no plans, the Next button and the row chooser are disabled, so btnNextPlans_Click
        ' can never index into an empty list.
        If _answers.Count = 0 Then
            lblPossibleDirections.Text = "No answers were found. Click Back and redefine the search criteria to find some solutions."
            btnNextPlans.Enabled = False
            nudChoice.Enabled = False
            dgPlans.Visible = False
            btnSave.Visible = False
            lblDesiredOutput.Visible = False
        Else
            ' Build a datatable
            Dim arrSelections(6) As Object
            Dim dTable As System.Data.DataTable
            dTable = New System.Data.DataTable()

            ' Every column is a string, so the padded, fixed-decimal text built below is displayed
            ' exactly as formatted.
            dTable.Columns.Add("Row Number", System.Type.GetType("System.String"))
            dTable.Columns.Add("Actual CKOUT1 (MHz)", System.Type.GetType("System.String"))
            dTable.Columns.Add("Error (PPM)", System.Type.GetType("System.String"))
            dTable.Columns.Add("f3 (kHz)", System.Type.GetType("System.String"))
            dTable.Columns.Add("N1", System.Type.GetType("System.String"))
            dTable.Columns.Add("N2", System.Type.GetType("System.String"))
            dTable.Columns.Add("N3", System.Type.GetType("System.String"))

            For i As Integer = 0 To _answers.Count - 1
                ' Row numbers are 1-based to match nudChoice, whose value is turned into a 0-based
                ' index by subtracting one in btnNextPlans_Click.
                arrSelections(0) = (i + 1).ToString.PadLeft(6, " "c)
                ' Hz is converted to MHz with six decimals, so 155520000 Hz shows as "155.520000",
                ' right-aligned in 12 characters.
                arrSelections(1) = ((_answers.Item(i).foutActual) / 1000000).ToString("f6").PadLeft(12, " "c)
                arrSelections(2) = _answers.Item(i).foutError.ToString("f6").PadLeft(10, " "c)
                ' f3 goes from Hz to kHz with three decimals, so 19440 Hz shows as "19.440".
                arrSelections(3) = (_answers.Item(i).f3 / 1000).ToString("f3").PadLeft(9, " "c)
                arrSelections(4) = _answers.Item(i).N1.ToString.PadLeft(7, " "c)
                arrSelections(5) = _answers.Item(i).N2.ToString.PadLeft(9, " "c)
                ' The N3 column shows N31, the CKIN1 divider; the other inputs' dividers are set
                ' later from f3.
                arrSelections(6) = _answers.Item(i).N31.ToString.PadLeft(7, " "c)

                dTable.Rows.Add(arrSelections)
            Next

            dgPlans.DataSource = dTable
            ' The desired frequency is read from the first plan; this branch only runs when there
            ' is at least one plan.
            lblDesiredOutput.Text = "Desired CKOUT1: " & ((_answers.Item(0).foutUser) / 1000000).ToString("f6") & " MHz"
            lblPossibleDirections.Text = "Here are the possible inexact solutions, sorted with the smallest error between the desired output clock frequency and the calculated output clock frequency first."
            ' The chooser restarts at the first row, and its upper bound equals the row count, so
            ' Value − 1 is always a valid index into _answers.
            nudChoice.Value = 1
            nudChoice.Maximum = _answers.Count
            btnNextPlans.Enabled = True
            nudChoice.Enabled = True
            dgPlans.Visible = True
            btnSave.Visible = True
            lblDesiredOutput.Visible = True
        End If

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If SaveFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Saves the list as displayed, which is the unique-Fosc subset when that checkbox is
            ' ticked.
            _answers.SaveToCSVFile(SaveFileDialog.FileName)
        End If
    End Sub

#End Region

#Region "Possible Frequency Plans"

    ''' <summary>
    ''' Set the number of inputs back to what it was originally, in case they changed for free run mode
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnNextPlans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextPlans.Click

        ' Converts the 1-based row number to a 0-based index; every later step reads the chosen
        ' plan through this index.
        _selected = nudChoice.Value - 1

        ' Set up the free-run mode
        If cbxEnableFreeRunMode.Checked = True Then
            Me.lblFreeRunNote.Visible = True
            If nudCountInput.Value = 1 Then
                nudCountInput.Maximum = 2
                nudCountInput.Value = 2
                CtlN32.EquationVisible = True
            End If
        Else
            Me.lblFreeRunNote.Visible = False
            nudCountInput.Value = _originalInputCount
            nudCountInput.Maximum = _originalInputMax
            If nudCountInput.Value = 1 Then
                CtlN32.EquationVisible = False
                CtlN32.N3 = 1
            End If

        End If

        ' CKIN1 keeps the planner's N31. CKIN2–4 get dividers computed by SetN3, which divides
        ' each input's frequency by the plan's common f3.
        CtlN31.N3 = _answers.Item(_selected).N31
        CtlN32.N3 = SetN3(CtlRatioIn2.OutputFrequencyHz, _answers.Item(_selected).f3)
        CtlN33.N3 = SetN3(CtlRatioIn3.OutputFrequencyHz, _answers.Item(_selected).f3)
        CtlN34.N3 = SetN3(CtlRatioIn4.OutputFrequencyHz, _answers.Item(_selected).f3)

        CtlN31.F3_Hz = _answers.Item(_selected).f3
        CtlN32.F3_Hz = _answers.Item(_selected).f3
        CtlN33.F3_Hz = _answers.Item(_selected).f3
        CtlN34.F3_Hz = _answers.Item(_selected).f3

        ' Only the CKOUT1 low-speed divider comes from the plan; CKOUT2–5 dividers are chosen by
        ' the user on the OtherLS panel. All five share the plan's fosc and N1_HS.
        CtlNC1LS.LowSpeedDivider = _answers.Item(_selected).NC1_LS
        CtlNC1LS.FOSC = _answers.Item(_selected).fosc
        CtlNC2LS.FOSC = _answers.Item(_selected).fosc
        CtlNC3LS.FOSC = _answers.Item(_selected).fosc
        CtlNC4LS.FOSC = _answers.Item(_selected).fosc
        CtlNC5LS.FOSC = _answers.Item(_selected).fosc

        CtlNC1LS.N1_HS = _answers.Item(_selected).N1_HS
        CtlNC2LS.N1_HS = _answers.Item(_selected).N1_HS
        CtlNC3LS.N1_HS = _answers.Item(_selected).N1_HS
        CtlNC4LS.N1_HS = _answers.Item(_selected).N1_HS
        CtlNC5LS.N1_HS = _answers.Item(_selected).N1_HS

        MakePanelVisible(PanelOption.OtherN3)

    End Sub


    ''' <summary>
    ''' Rounds fout / f3 to the nearest whole divider and never returns less than 1. For example,
    ''' 19440000 / 2000 gives 9720, and 1000 / 19440 rounds to 0 and is raised to 1. Math.Round on
    ''' Decimal rounds halves to even, so 2.5 becomes 2. f3 must be nonzero, because Decimal
    ''' division by zero throws.
    ''' </summary>
    Private Function SetN3(ByVal fout As Decimal, ByVal f3 As Decimal) As Decimal
        Dim n3 As Long = Round(fout / (f3))

        If (n3 < 1) Then
            Return 1
        Else
            Return n3
        End If

    End Function

#End Region

#Region "Other N3"
    Private Sub btnNextN3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextN3.Click

        ' Errors are collected as newline-prefixed text; an empty string after all the checks
        ' means every active input passed.
        Dim errStr As String = ""

        ' Only CKIN2–4 are checked here; HandleError ignores inputs numbered above the active
        ' input count.
        errStr = HandleError(errStr, FrequencyPlanner.Range.IsValidInputFrequency(_chipType, False, CtlN32.CKIN_Hz), 2, True)
        errStr = HandleError(errStr, FrequencyPlanner.Range.IsValidInputFrequency(_chipType, False, CtlN33.CKIN_Hz), 3, True)
        errStr = HandleError(errStr, FrequencyPlanner.Range.IsValidInputFrequency(_chipType, False, CtlN34.CKIN_Hz), 4, True)

        If errStr.Length > 0 Then
            MsgBox("Input Clocks Error: " & errStr)
            Exit Sub
        End If

        MakePanelVisible(PanelOption.OtherLS)

    End Sub
#End Region

#Region "Set N CLS"
    Private Sub btnNextNCLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextNCLS.Click
        Dim errStr As String = ""

        ' CKOUT1 comes from the chosen plan, so only CKOUT2–5 are checked, and only up to the
        ' active output count.
        errStr = HandleError(errStr, FrequencyPlanner.Range.IsValidOutputFrequency(_chipType, False, False, CtlNC2LS.OutputClockFrequencyHz), 2, False)
        errStr = HandleError(errStr, FrequencyPlanner.Range.IsValidOutputFrequency(_chipType, False, False, CtlNC3LS.OutputClockFrequencyHz), 3, False)
        errStr = HandleError(errStr, FrequencyPlanner.Range.IsValidOutputFrequency(_chipType, False, False, CtlNC4LS.OutputClockFrequencyHz), 4, False)
        errStr = HandleError(errStr, FrequencyPlanner.Range.IsValidOutputFrequency(_chipType, False, False, CtlNC5LS.OutputClockFrequencyHz), 5, False)

        If errStr.Length > 0 Then
            MsgBox("Output Clocks Error: " & errStr)
            Exit Sub
        End If
        ' A new object is created on each pass, so nothing from an earlier pass through this panel
        ' carries over.
        Me._planAnswer = New FrequencyPlanner.FrequencyPlanValuesM

        Dim tmp As FrequencyPlanner.FrequencyPlanValuesInexact
        tmp = _answers.Item(_selected)


        Dim rlOuts As FrequencyPlanner.RatioList
        Dim rlIns As FrequencyPlanner.RatioList

        ' Each input ratio compares CKINn with the plan's CKIN1 frequency, and each output ratio
        ' compares CKOUTn with the actual CKOUT1, not the desired one.
        rlIns = New FrequencyPlanner.RatioList(False)
        rlIns.SetRatio(2, New FrequencyPlanner.Ratio(CtlN32.CKIN_Hz, tmp.fin))
        rlIns.SetRatio(3, New FrequencyPlanner.Ratio(CtlN33.CKIN_Hz, tmp.fin))
        rlIns.SetRatio(4, New FrequencyPlanner.Ratio(CtlN34.CKIN_Hz, tmp.fin))
        rlIns.ReduceAll()

        rlOuts = New FrequencyPlanner.RatioList(True)
        rlOuts.SetRatio(2, New FrequencyPlanner.Ratio(CtlNC2LS.OutputClockFrequencyHz, tmp.foutActual))
        rlOuts.SetRatio(3, New FrequencyPlanner.Ratio(CtlNC3LS.OutputClockFrequencyHz, tmp.foutActual))
        rlOuts.SetRatio(4, New FrequencyPlanner.Ratio(CtlNC4LS.OutputClockFrequencyHz, tmp.foutActual))
        rlOuts.SetRatio(5, New FrequencyPlanner.Ratio(CtlNC5LS.OutputClockFrequencyHz, tmp.foutActual))
        rlOuts.ReduceAll()


        With _planAnswer
            .inputRatios = rlIns.Clone()
            .outputRatios = rlOuts.Clone()

            ' Index-1 values come from the planner's plan, while the values for the other inputs
            ' and outputs come from the user's controls on the N3 and low-speed panels.
            .denominator = tmp.denominator
            .f3 = tmp.f3
            .fin1 = tmp.fin
            .fin2 = CtlN32.CKIN_Hz
            .fin3 = CtlN33.CKIN_Hz
            .fin4 = CtlN34.CKIN_Hz
            .fosc = tmp.fosc
            .fout1 = tmp.foutActual
            .fout2 = CtlNC2LS.OutputClockFrequencyHz
            .fout3 = CtlNC3LS.OutputClockFrequencyHz
            .fout4 = CtlNC4LS.OutputClockFrequencyHz
            .fout5 = CtlNC5LS.OutputClockFrequencyHz
            .N1 = tmp.N1
            .N1_HS = tmp.N1_HS
            .N2 = tmp.N2
            .N2_HS = tmp.N2_HS
            .N2_LS = tmp.N2_LS
            .N31 = tmp.N31
            .N32 = CtlN32.N3
            .N33 = CtlN33.N3
            .N34 = CtlN34.N3
            .NC1_LS = tmp.NC1_LS

            .NC2_LS = CtlNC2LS.LowSpeedDivider
            .NC3_LS = CtlNC3LS.LowSpeedDivider
            .NC4_LS = CtlNC4LS.LowSpeedDivider
            .NC5_LS = CtlNC5LS.LowSpeedDivider

            .numerator = tmp.numerator

            ' The inexact path always produces a narrowband plan with FSYNC off.
            .useFSYNC = False
            .useNarrowband = True
            .useFreeRun = cbxEnableFreeRunMode.Checked

            ' In free-run mode the CKIN2 frequency is used as xaxbFreq, which is why
            ' btnNextPlans_Click forces at least two inputs.
            If .useFreeRun = True Then
                .xaxbFreq = CtlN32.CKIN_Hz
            End If
        End With

        ' The inexact details are appended after the text produced by WriteResultsText, so this
        ' call must come first.
        WriteResultsText()

        ' For example, an actual CKOUT1 of 155520000 Hz is written as "155.520000 MHz", followed
        ' by the error in ppm with six decimals.
        _inexactModeDetails = "Inexact Mode Details:" & vbCrLf & _
            "  Actual CKOUT1: " & (tmp.foutActual / 1000000).ToString("f6") & " MHz" & vbCrLf & _
            "  Error between Actual and Desired CKOUT1 Frequency: " & tmp.foutError.ToString("f6") & " ppm" & vbCrLf & vbCrLf

        ' In VB, a Nothing string concatenates as empty, so the ratio lines for unused outputs
        ' simply drop out of the details text.
        Dim in1cls1 As String = Nothing
        Dim c1cls2 As String = Nothing
        Dim c1cls3 As String = Nothing
        Dim c1cls4 As String = Nothing
        Dim c1cls5 As String = Nothing

        If nudCountOutput.Value >= 1 Then
            ' The CKIN1 ratio has N2 as its numerator and N1 × N31 as its denominator; for
            ' example, N2 = 1000, N1 = 10 and N31 = 20 give 1000 over 200 before Reduce.
            Dim inSync1N2 As FrequencyPlanner.Ratio = New FrequencyPlanner.Ratio(_planAnswer.N2, _planAnswer.N1 * _planAnswer.N31)
            inSync1N2.Reduce()
            in1cls1 = "    CKOUT1 to CKIN1: " & inSync1N2.ToString & vbCrLf

        End If

        If nudCountOutput.Value >= 2 Then
            ' Each CKOUTn line pairs the CKOUT1 low-speed divider (numerator) with that output's
            ' own divider (denominator).
            Dim cls1cls2 As New FrequencyPlanner.Ratio(_planAnswer.NC1_LS, _planAnswer.NC2_LS)
            cls1cls2.Reduce()
            c1cls2 = "    CKOUT2 to CKOUT1: " & cls1cls2.ToString & vbCrLf

        End If

        If nudCountOutput.Value >= 3 Then
            Dim cls1cls3 As New FrequencyPlanner.Ratio(_planAnswer.NC1_LS, _planAnswer.NC3_LS)
            cls1cls3.Reduce()
            c1cls3 = "    CKOUT3 to CKOUT1: " & cls1cls3.ToString & vbCrLf
        End If

        If nudCountOutput.Value >= 4 Then
            Dim cls1cls4 As New FrequencyPlanner.Ratio(_planAnswer.NC1_LS, _planAnswer.NC4_LS)
            cls1cls4.Reduce()
            c1cls4 = "    CKOUT4 to CKOUT1: " & cls1cls4.ToString & vbCrLf
        End If

        If nudCountOutput.Value = 5 Then
            Dim cls1cls5 As New FrequencyPlanner.Ratio(_planAnswer.NC1_LS, _planAnswer.NC5_LS)
            cls1cls5.Reduce()
            c1cls5 = "    CKOUT5 to CKOUT1: " & cls1cls5.ToString & vbCrLf
        End If

        _inexactModeDetails &= "  Actual Output Clock Multiplication Ratios " & vbCrLf & _
            in1cls1 & c1cls2 & c1cls3 & c1cls4 & c1cls5

        Me.rtbAnswer.Text &= _inexactModeDetails

        ' Clearing this flag makes Back on the results panel return to the low-speed divider panel
        ' rather than the outputs panel.
        _cameFromExactMode = False


        MakePanelVisible(PanelOption.Results)

    End Sub
#End Region

#Region "OK"
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' Setting DialogResult before Close is what lets the code that opened the form tell OK
        ' from Cancel.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' One handler serves the Cancel button on every panel.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelPlans.Click, btnCancelCkinrate.Click, btnCancelSearch.Click, btnCancelNCLS.Click, btnCancelN3.Click, btnCancel4.Click, btnCancel3.Click, btnCancel2.Click, btnCancel1.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

#End Region


#Region "Control Panel Visibility"
    ''' <summary>
    ''' Each value selects one panel in MakePanelVisible: PossiblePlans is pPossibleFrequencyPlans,
    ''' OtherN3 is pN3, and OtherLS is pNCLS.
    ''' </summary>
    Private Enum PanelOption
        Configuration
        Inputs
        Outputs
        Results
        PossiblePlans
        SearchRefinements
        OtherN3
        OtherLS
        Ckinrate
    End Enum

    ''' <summary>
    ''' Returns errStr unchanged when the clock number is above the active count or the status is
    ''' fine; otherwise it appends a line such as "CKIN3: " plus the feedback. For example, with two
    ''' active inputs, a failure for order 3 is ignored.
    ''' </summary>
    Private Function HandleError(ByVal errStr As String, ByVal t As FrequencyPlanner.Status, ByVal order As Integer, ByVal isInput As Boolean) As String
        If isInput Then
            If order <= nudCountInput.Value Then
                If t.isFine = False Then
                    Return errStr & vbCrLf & "CKIN" & order.ToString & ": " & t.Feedback
                End If
            End If
        Else
            If order <= nudCountOutput.Value Then
                If t.isFine = False Then
                    Return errStr & vbCrLf & "CKOUT" & order.ToString & ": " & t.Feedback
                End If
            End If
        End If

        Return errStr

    End Function

    ''' <summary>
    ''' Each case shows exactly one of the nine panels and hides the other eight, so adding a panel
    ''' means adding a line to every case. A value not listed changes nothing.
    ''' </summary>
    Private Sub MakePanelVisible(ByVal p As PanelOption)
        Select Case p
            Case PanelOption.Configuration
                Me.pConfiguration.Visible = True
                Me.pInputs.Visible = False
                Me.pOutputs.Visible = False
                Me.pResults.Visible = False
                Me.pSearchRefinements.Visible = False
                Me.pPossibleFrequencyPlans.Visible = False
                Me.pN3.Visible = False
                Me.pNCLS.Visible = False
                Me.pCkinrate.Visible = False
            Case PanelOption.Inputs
                Me.pConfiguration.Visible = False
                Me.pInputs.Visible = True
                Me.pOutputs.Visible = False
                Me.pResults.Visible = False
                Me.pSearchRefinements.Visible = False
                Me.pPossibleFrequencyPlans.Visible = False
                Me.pN3.Visible = False
                Me.pNCLS.Visible = False
                Me.pCkinrate.Visible = False
            Case PanelOption.Outputs
                Me.pConfiguration.Visible = False
                Me.pInputs.Visible = False
                Me.pOutputs.Visible = True
                Me.pResults.Visible = False
                Me.pSearchRefinements.Visible = False
                Me.pPossibleFrequencyPlans.Visible = False
                Me.pN3.Visible = False
                Me.pNCLS.Visible = False
                Me.pCkinrate.Visible = False
            Case PanelOption.Results
                Me.pConfiguration.Visible = False
                Me.pInputs.Visible = False
                Me.pOutputs.Visible = False
                Me.pResults.Visible = True
                Me.pSearchRefinements.Visible = False
                Me.pPossibleFrequencyPlans.Visible = False
                Me.pN3.Visible = False
                Me.pNCLS.Visible = False
                Me.pCkinrate.Visible = False
            Case PanelOption.SearchRefinements
                Me.pConfiguration.Visible = False
                Me.pInputs.Visible = False
                Me.pOutputs.Visible = False
                Me.pResults.Visible = False
                Me.pSearchRefinements.Visible = True
                Me.pPossibleFrequencyPlans.Visible = False
                Me.pN3.Visible = False
                Me.pNCLS.Visible = False
                Me.pCkinrate.Visible = False

            Case PanelOption.PossiblePlans
                Me.pConfiguration.Visible = False
                Me.pInputs.Visible = False
                Me.pOutputs.Visible = False
                Me.pResults.Visible = False
                Me.pSearchRefinements.Visible = False
                Me.pPossibleFrequencyPlans.Visible = True
                Me.pN3.Visible = False
                Me.pNCLS.Visible = False
                Me.pCkinrate.Visible = False
            Case PanelOption.OtherN3
                Me.pConfiguration.Visible = False
                Me.pInputs.Visible = False
                Me.pOutputs.Visible = False
                Me.pResults.Visible = False
                Me.pSearchRefinements.Visible = False
                Me.pPossibleFrequencyPlans.Visible = False
                Me.pN3.Visible = True
                Me.pNCLS.Visible = False
                Me.pCkinrate.Visible = False
            Case PanelOption.OtherLS
                Me.pConfiguration.Visible = False
                Me.pInputs.Visible = False
                Me.pOutputs.Visible = False
                Me.pResults.Visible = False
                Me.pSearchRefinements.Visible = False
                Me.pPossibleFrequencyPlans.Visible = False
                Me.pN3.Visible = False
                Me.pNCLS.Visible = True
                Me.pCkinrate.Visible = False
            Case PanelOption.Ckinrate
                Me.pConfiguration.Visible = False
                Me.pInputs.Visible = False
                Me.pOutputs.Visible = False
                Me.pResults.Visible = False
                Me.pSearchRefinements.Visible = False
                Me.pPossibleFrequencyPlans.Visible = False
                Me.pN3.Visible = False
                Me.pNCLS.Visible = False
                Me.pCkinrate.Visible = True
        End Select

    End Sub

    Private Sub btnBackOutputs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackOutputs.Click
        MakePanelVisible(PanelOption.Inputs)
    End Sub

    Private Sub btnBackResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackResults.Click
        ' The exact-mode flag is checked before the CKINRATE flag, so if both are set, Back goes
        ' to the outputs panel.
        If _cameFromExactMode = True Then
            MakePanelVisible(PanelOption.Outputs)
        ElseIf _cameFromCkinrate = True Then
            MakePanelVisible(PanelOption.Ckinrate)
        Else
            MakePanelVisible(PanelOption.OtherLS)
        End If
    End Sub

    Private Sub btnBackInputs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackInputs.Click
        MakePanelVisible(PanelOption.Configuration)
    End Sub

    Private Sub btnBackSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackSearch.Click
        MakePanelVisible(PanelOption.Configuration)
    End Sub

    Private Sub btnBackPlans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackPlans.Click
        ' Undoes the free-run input changes made by btnNextPlans_Click, using the same steps as
        ' its non-free-run branch, before returning to the search panel.
        Me.lblFreeRunNote.Visible = False
        nudCountInput.Value = _originalInputCount
        nudCountInput.Maximum = _originalInputMax
        If nudCountInput.Value = 1 Then
            CtlN32.EquationVisible = False
            CtlN32.N3 = 1
        End If

        MakePanelVisible(PanelOption.SearchRefinements)
    End Sub

    Private Sub btnBackN3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackN3.Click
        MakePanelVisible(PanelOption.PossiblePlans)
    End Sub

    Private Sub btnBackNCLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackNCLS.Click
        MakePanelVisible(PanelOption.OtherN3)
    End Sub

#End Region

#Region "CKOUT Ratios"

    ''' <summary>
    ''' Sends CKOUT1's frequency to the CKOUT2–4 ratio controls. With FSYNC on, CKOUT5 is based on
    ''' CKOUT2's output instead of CKOUT1.
    ''' </summary>
    Private Sub CtlRatioOut1_ChangedOutputFrequencyValue() Handles ctlFreqs.ChangedOutputFrequencyValue
        CtlRatioOut2.InputFrequencyHz = ctlFreqs.OutputFrequencyHz
        CtlRatioOut3.InputFrequencyHz = ctlFreqs.OutputFrequencyHz
        CtlRatioOut4.InputFrequencyHz = ctlFreqs.OutputFrequencyHz
        If cbxEnableFSYNC.Checked = True Then
            CtlRatioOut5.InputFrequencyHz = CtlRatioOut2.OutputFrequencyHz

        Else
            CtlRatioOut5.InputFrequencyHz = ctlFreqs.OutputFrequencyHz
        End If
    End Sub

    ''' <summary>
    ''' With FSYNC on, CKOUT2 feeds the math control; with FSYNC off, CKOUT5 is pointed back at
    ''' CKOUT1.
    ''' </summary>
    Private Sub CtlRatioOut2_ChangedOutputFrequencyValue() Handles CtlRatioOut2.ChangedOutputFrequencyValue
        If cbxEnableFSYNC.Checked = True Then
            CtlNCLSFsyncWithMath1.CKOUT2 = CtlRatioOut2.OutputFrequencyHz
        Else
            CtlRatioOut5.InputFrequencyHz = ctlFreqs.OutputFrequencyHz
        End If
    End Sub

#End Region

#Region "Ckinrate buttons"

    Private Sub btnNextCkinrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextCkinrate.Click
        ' Overwrites the CKIN3/CKIN4 dividers and frequencies in the existing _planAnswer, so that
        ' plan must already be built.
        _planAnswer.N33 = ckinrate3.CKINxRATEBit
        _planAnswer.N34 = ckinrate4.CKINxRATEBit
        _planAnswer.fin3 = ckinrate3.CalculatedInputFrequency
        _planAnswer.fin4 = ckinrate4.CalculatedInputFrequency
        WriteResultsText()
        MakePanelVisible(PanelOption.Results)
        Me.btnOk.Enabled = True
        ' Setting this flag makes Back on the results panel return to the CKINRATE panel, unless
        ' the exact-mode flag is also set.
        _cameFromCkinrate = True
    End Sub

    Private Sub btnBackCkinrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackCkinrate.Click
        MakePanelVisible(PanelOption.Outputs)
    End Sub

#End Region


End Class
