''' <summary>
''' Runs a step-by-step wizard that builds a free-run frequency plan for the chip type set through
''' ChipType, showing one panel at a time through MakePanelVisible. The steps go in this order:
''' configuration, search refinements, the grid of possible plans, the other N3 dividers, the other
''' low-speed dividers, and the results. Each Next handler validates its inputs with HandleError
''' before moving on. The list in _answers is filled by RunFreeRunMode, and _selected picks one plan
''' from it. btnNextNCLS then combines that plan with the user's extra dividers into _planAnswer and
''' _planAnswerBW, which the caller reads through the read-only properties after OK.
''' </summary>
Public Class frmFrequencyPlannerFreeRun2

#Region "Types"

    ''' <summary>
    ''' Names the six panels for MakePanelVisible. The explicit 3 makes the later members 4 to 7,
    ''' but the form only compares members by name, so the numbers have no effect here.
    ''' </summary>
    Private Enum PanelOption
        Configuration
        Results = 3
        PossiblePlans
        SearchRefinements
        OtherN3
        OtherLS
    End Enum

#End Region

#Region "Constants"

    ''' <summary>
    ''' Used as the window caption in Load, with the chip type name appended after " for ".
    ''' </summary>
    Private Const FORM_TITLE As String = "DSPLLsim: Free Run Mode Frequency Planner"

    Private Const HINT As String = "Note: These are ratios of integers and are exact."

#End Region

#Region "Variables"

    ''' <summary>
    ''' Set only by the ChipType setter and used for the caption and for every range check, so the
    ''' setter must run before the form loads.
    ''' </summary>
    Private _chipType As PrecisionClock.ChipTypeOption

    ''' <summary>
    ''' Built only in btnNextNCLS_Click, so it stays Nothing until the user reaches the results
    ''' panel.
    ''' </summary>
    Private _planAnswer As FrequencyPlanner.FrequencyPlanValuesM
    ''' <summary>
    ''' Loop bandwidth result, calculated from _planAnswer in the same final step.
    ''' </summary>
    Private _planAnswerBW As FrequencyPlanner.LoopBandwidthValues
    ''' <summary>
    ''' Candidate plans from the last search, shown in dgPlans as 1-based rows and saved to CSV in
    ''' full.
    ''' </summary>
    Private _answers As FrequencyPlanner.FrequencyPlanListFreeRun
    ''' <summary>
    ''' Zero-based index into _answers of the plan the user picked.
    ''' </summary>
    Private _selected As Int32
    ''' <summary>
    ''' Cleared at several steps and filled only in the final step, so it is empty unless the
    ''' results panel was reached.
    ''' </summary>
    Private _freeRunModeDetails As String


#End Region

#Region "Properties"

    ''' <summary>
    ''' Holds the part number text that Glue.CreatePartNumber wrote into the label in the final
    ''' step.
    ''' </summary>
    Public ReadOnly Property PartNumber() As String
        Get
            Return lblPartNumber.Text
        End Get
    End Property

    Public ReadOnly Property CountOutput() As Int32
        Get
            ' Converts the up/down control's Decimal value to Int32. The same count limits which
            ' CKOUT checks HandleError reports.
            Return nudCountOutput.Value
        End Get
    End Property

    Public ReadOnly Property CountInput() As Int32
        Get
            Return nudCountInput.Value
        End Get
    End Property

    Public ReadOnly Property PlanAnswer() As FrequencyPlanner.FrequencyPlanValuesM
        Get
            Return _planAnswer
        End Get
    End Property

    Public ReadOnly Property PlanAnswerBW() As FrequencyPlanner.LoopBandwidthValues
        Get
            Return _planAnswerBW
        End Get
    End Property

    Public ReadOnly Property FreeRunAnswerDetailsString() As String
        Get
            Return _freeRunModeDetails
        End Get
    End Property

    ''' <summary>
    ''' Sets the counter limits and visibility for each known chip, then stores the chip type. A
    ''' chip type not listed leaves the controls as they are but is still stored. Each branch sets
    ''' Maximum before Value because a NumericUpDown rejects a Value outside its Minimum..Maximum
    ''' range.
    ''' </summary>
    Public WriteOnly Property ChipType() As PrecisionClock.ChipTypeOption
        Set(ByVal newval As PrecisionClock.ChipTypeOption)

            ' Change the components based on the Precision Clock product type.
            Select Case newval

                ' The two input and one output counts are fixed and hidden, so the user cannot
                ' change them.
                Case PrecisionClock.ChipTypeOption.LMX2531
                    nudCountInput.Maximum = 2
                    nudCountOutput.Maximum = 1
                    nudCountInput.Value = 2
                    nudCountOutput.Value = 1
                    nudCountInput.Visible = False
                    nudCountOutput.Visible = False
                    lblCountInput.Visible = False
                    lblCountOutput.Visible = False
                    lblPartNumber.Visible = True

                ' Input count is fixed at two and hidden, while the output count stays visible,
                ' starting at its maximum of 2.
                Case PrecisionClock.ChipTypeOption.LMX2541
                    nudCountInput.Maximum = 2
                    nudCountOutput.Maximum = 2
                    nudCountInput.Value = 2
                    nudCountOutput.Value = 2
                    nudCountInput.Visible = False
                    nudCountOutput.Visible = True
                    lblCountInput.Visible = False
                    lblCountOutput.Visible = True
                    lblPartNumber.Visible = True

                Case PrecisionClock.ChipTypeOption.LMX2592
                    nudCountInput.Maximum = 2
                    nudCountOutput.Maximum = 2
                    nudCountInput.Value = 2
                    nudCountOutput.Value = 2
                    nudCountInput.Visible = False
                    nudCountOutput.Visible = True
                    lblCountInput.Visible = False
                    lblCountOutput.Visible = True
                    lblPartNumber.Visible = True

                ' Both counters are shown. The input count is limited to 2..4 and starts at 4, and
                ' the output count is limited to 5 and starts at 5.
                Case PrecisionClock.ChipTypeOption.LMK03806

                    nudCountInput.Maximum = 4
                    nudCountInput.Minimum = 2
                    nudCountOutput.Maximum = 5
                    nudCountInput.Value = 4
                    nudCountOutput.Value = 5
                    nudCountInput.Visible = True
                    nudCountOutput.Visible = True
                    lblCountInput.Visible = True
                    lblCountOutput.Visible = True
                    lblPartNumber.Visible = True

                Case PrecisionClock.ChipTypeOption.LMK03808
                    nudCountInput.Maximum = 4
                    nudCountInput.Minimum = 2
                    nudCountOutput.Maximum = 5
                    nudCountInput.Value = 4
                    nudCountOutput.Value = 5

                    nudCountInput.Visible = True
                    nudCountOutput.Visible = True
                    lblCountInput.Visible = True
                    lblCountOutput.Visible = True
                    lblPartNumber.Visible = True
            End Select
            _chipType = newval
        End Set
    End Property

#End Region

#Region "Form"

    ''' <summary>
    ''' Builds the caption from _chipType, fills the XA-XB band list and opens the configuration
    ''' panel.
    ''' </summary>
    Private Sub frmFrequencyPlanner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set the form title
        Me.Text = FORM_TITLE & " for " & _chipType.ToString

        ' Add options to the combo box
        cbxFreqRange.Items.Add("163 to 180 MHz")
        ' The order of these four items must match the SelectedIndex cases in RunFreeRunMode,
        ' where index 0 is the 163 to 180 MHz band.
        cbxFreqRange.Items.Add("109 to 125.5 MHz")
        cbxFreqRange.Items.Add("55 to 61 MHz")
        cbxFreqRange.Items.Add("37 to 41 MHz")
        cbxFreqRange.SelectedIndex = 0

        ' Set active window
        MakePanelVisible(PanelOption.Configuration)
    End Sub

    ''' <summary>
    ''' Checks the typed XA-XB frequency, CKIN1 and CKOUT1, then shows the equation controls that
    ''' match the chosen counts before opening the search panel.
    ''' </summary>
    Private Sub btnNextConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextConfiguration.Click

        ' Clear the string
        _freeRunModeDetails = ""

        ' If the XA-XB flag is set then ensure that the frequency is within range
        If rbXAXBFreq.Checked Then
            Dim tempFreq As Double = nudXAXBFreq.Value
            ' And binds tighter than Or, so this reads as below 37, or between 41 and 55, or
            ' between 61 and 109, or between 125.5 and 180 exclusive, or above 180. For example,
            ' 50 MHz is rejected because 50 > 41 And 50 < 55, while 58 MHz passes because no term
            ' is true.
            If tempFreq < 37 Or tempFreq > 41 And _
               tempFreq < 55 Or tempFreq > 61 And _
               tempFreq < 109 Or tempFreq > 125.5 And _
               tempFreq < 163 Or tempFreq > 180 Then

                MsgBox("XA-XB frequency is out of range. Valid ranges: 37 to 41 MHz, 55 to 61 MHz, 109 to 125.5 MHz, 163 to 180 MHz")

                Return
            End If
        End If


        ' Validate the values input by the user
        Dim err As String = ""

        ' Validate the input and output frequencies
        err = HandleError(err, FrequencyPlanner.Range.IsValidInputFrequency(_chipType, False, ctlFreqs.InputFrequencyHz), 1, True)
        ' HandleError adds text only for a failing check, so an empty string means CKIN1 passed.
        If err.Length > 0 Then
            MsgBox("Input Clock Error: " & err)
            Return  ' An error occured so return
        End If

        err = HandleError(err, FrequencyPlanner.Range.IsValidOutputFrequency(_chipType, False, False, ctlFreqs.OutputFrequencyHz), 1, False)
        If err.Length > 0 Then
            MsgBox("Output Clock Error: " & err)
            Return  ' An error occured so return
        End If


        ' Configure input GUI
        If nudCountInput.Value = 1 Or nudCountInput.Value = 2 Then
            lblN3Directions.Text = "There are no other input clocks to configure."
            CtlN32.EquationVisible = True
            CtlN33.EquationVisible = False
            CtlN34.EquationVisible = False
        ElseIf nudCountInput.Value = 3 Then
            lblN3Directions.Text = "Enter the other N3 values based on the calculated f3. " & _
                                    "N31 and N32 have already been calculated in previous steps."
            CtlN32.EquationVisible = True
            CtlN33.EquationVisible = True
            CtlN34.EquationVisible = False
        ElseIf nudCountInput.Value = 4 Then
            lblN3Directions.Text = "Enter the other N3 values based on the calculated f3. " & _
                                    "N31 and N32 have already been calculated in previous steps."
            CtlN32.EquationVisible = True
            CtlN33.EquationVisible = True
            CtlN34.EquationVisible = True
        End If

        ' Configure Low speed dividers
        If nudCountOutput.Value = 1 Then
            lblNCLSDirections.Text = "There are no other output clocks to configure."

            CtlNC2LS.EquationVisible = False
            CtlNC3LS.EquationVisible = False
            CtlNC4LS.EquationVisible = False
            CtlNC5LS.EquationVisible = False

        ElseIf nudCountOutput.Value = 2 Then
            lblNCLSDirections.Text = "Enter the other low speed dividers for the output clocks based on N1_HS and fosc. " & _
                                     "NC1_LS has already been calculated in the previous steps."
            CtlNC2LS.EquationVisible = True
            CtlNC3LS.EquationVisible = False
            CtlNC4LS.EquationVisible = False
            CtlNC5LS.EquationVisible = False

        ElseIf nudCountOutput.Value = 3 Then
            lblNCLSDirections.Text = "Enter the other low speed dividers for the output clocks based on N1_HS and fosc. " & _
                                     "NC1_LS has already been calculated in the previous steps."
            CtlNC2LS.EquationVisible = True
            CtlNC3LS.EquationVisible = True
            CtlNC4LS.EquationVisible = False
            CtlNC5LS.EquationVisible = False

        ElseIf nudCountOutput.Value = 4 Then
            lblNCLSDirections.Text = "Enter the other low speed dividers for the output clocks based on N1_HS and fosc. " & _
                                     "NC1_LS has already been calculated in the previous steps."
            CtlNC2LS.EquationVisible = True
            CtlNC3LS.EquationVisible = True
            CtlNC4LS.EquationVisible = True
            CtlNC5LS.EquationVisible = False

        ElseIf nudCountOutput.Value = 5 Then
            lblNCLSDirections.Text = "Enter the other low speed dividers for the output clocks based on N1_HS and fosc. " & _
                                     "NC1_LS has already been calculated in the previous steps."
            CtlNC2LS.EquationVisible = True
            CtlNC3LS.EquationVisible = True
            CtlNC4LS.EquationVisible = True
            CtlNC5LS.EquationVisible = True
        End If

        ' Allow user to refine search
        MakePanelVisible(PanelOption.SearchRefinements)

    End Sub

    ''' <summary>
    ''' Runs the search from the refinement panel and then shows the results grid, which may be
    ''' empty.
    ''' </summary>
    Private Sub btnNextSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextSearch.Click

        ' Execute free run code
        RunFreeRunMode()

        ' Get user input on which free run mode to use
        MakePanelVisible(PanelOption.PossiblePlans)

    End Sub

    ''' <summary>
    ''' Copies the search limits into FrequencyPlanFreeRun and runs one of two searches, using
    ''' either the exact XA-XB frequency or the chosen band. It then fills dgPlans and either turns
    ''' on the plan-choice controls or, when nothing was found, turns them off.
    ''' </summary>
    Private Sub RunFreeRunMode()

        ' Determine all possible free run mode solutions
        Dim freeRunmodeSolutions As New FrequencyPlanner.FrequencyPlanFreeRun

        ' Get free run mode search criteria
        FrequencyPlanner.FrequencyPlanFreeRun.MAXIMUM_FOUT_ERROR_PPM = nudMaximumError.Value
        ' The limits are set through the type name, so the values stay in place for any later
        ' search. The control value is in kHz; for example, 2 becomes 2000 Hz.
        FrequencyPlanner.FrequencyPlanFreeRun.MINIMUM_F3_LIMIT_HZ = nudMinimumF3.Value * 1000

        ' Get answers to free run mode problem
        If rbXAXBFreq.Checked Then

            ' If XA-XB frequency is explicitly defined then get the answer
            _answers = freeRunmodeSolutions.GetFrequencyPlans( _
                        nudXAXBFreq.Value * 1000000.0, _
                        ctlFreqs.InputFrequencyHz, _
                        ctlFreqs.RatioNumerator, _
                        ctlFreqs.RatioDenominator)

        Else

            ' XA-XB frequency is within a range defined by the VCO output
            Dim VCOOut As FrequencyPlanner.FrequencyPlanFreeRun.XAXBFreqBandType

            ' Determine the frequency range and retrieve the answer
            Select Case cbxFreqRange.SelectedIndex
                ' Turns the combo box index into a band, following the order of the items added in
                ' Load.
                Case 0 : VCOOut = FrequencyPlanner.FrequencyPlanFreeRun.XAXBFreqBandType._163_to_180
                Case 1 : VCOOut = FrequencyPlanner.FrequencyPlanFreeRun.XAXBFreqBandType._109_to_125_point_5
                Case 2 : VCOOut = FrequencyPlanner.FrequencyPlanFreeRun.XAXBFreqBandType._55_to_61
                Case 3 : VCOOut = FrequencyPlanner.FrequencyPlanFreeRun.XAXBFreqBandType._37_to_41
            End Select

            _answers = freeRunmodeSolutions.GetFrequencyPlansXAXBRange( _
                            VCOOut, _
                            ctlFreqs.InputFrequencyHz, _
                            ctlFreqs.RatioNumerator, _
                            ctlFreqs.RatioDenominator)
        End If

        ' Clear data grid
        dgPlans.DataSource = Nothing

        ' With no answers, Next and the choice counter are turned off, so btnNextPlans_Click can
        ' never index into an empty list.
        If _answers.Count = 0 Then
            lblPossibleDirections.Text = "No answers were found. Click Back and redefine the search " & _
                                         "criteria to find some solutions. " & _
                                         "Remember that f3 can be as low as 2kHz."

            btnNextPlans.Enabled = False                            ' Disable button to continue
            nudChoice.Enabled = False
            dgPlans.Visible = False                                 ' Remove unused features
            btnSave.Visible = False
            lblDesiredOutput.Visible = False

        Else
            ' Holds one row's ten cells, in the same order as the ten columns added below.
            Dim columnValues(9) As Object

            ' Create a data table
            Dim dt As New System.Data.DataTable
            ' Every column is text, so each number is formatted and left-padded to align in the
            ' grid. The raw values stay in _answers for the later steps.
            dt.Columns.Add("Row Number", GetType(String))
            dt.Columns.Add("Error (PPM)", GetType(String))
            dt.Columns.Add("Actual CKOUT1 / XA-XB", GetType(String))
            dt.Columns.Add("XA-XB (MHz)", GetType(String))
            dt.Columns.Add("Actual CKOUT1 (MHz)", GetType(String))
            dt.Columns.Add("f3 (kHz)", GetType(String))
            dt.Columns.Add("N1", GetType(String))
            dt.Columns.Add("N2", GetType(String))
            dt.Columns.Add("N31", GetType(String))
            dt.Columns.Add("N32", GetType(String))

            ' Load all possible frequency plans for display and save to file
            For i As Int32 = 0 To _answers.Count - 1

                ' Load the Row Item into the column values
                columnValues(0) = (i + 1).ToString.PadLeft(6)                           ' Row number
                columnValues(1) = _answers.Item(i).foutError.ToString("f6").PadLeft(10) ' Error
                columnValues(2) = _answers.Item(i).ratio.ToString("f6").PadLeft(10)     ' Actual CKOUT1 / XA-XB
                ' Hz are divided down to MHz with six decimals; for example, 114285000 Hz shows as
                ' "114.285000", padded to 12 characters.
                columnValues(3) = (_answers.Item(i).xaxbFreq / 1000000).ToString("f6").PadLeft(12)   ' XA-XB
                columnValues(4) = (_answers.Item(i).foutActual / 1000000).ToString("f6").PadLeft(12) ' Actual CKOUT1
                ' f3 is stored in Hz and shown in kHz with three decimals; for example, 2000 Hz
                ' shows as "2.000".
                columnValues(5) = (_answers.Item(i).f3 / 1000).ToString("f3").PadLeft(9)            ' f3
                columnValues(6) = _answers.Item(i).N1.ToString.PadLeft(7)   ' N1
                columnValues(7) = _answers.Item(i).N2.ToString.PadLeft(9)   ' N2
                columnValues(8) = _answers.Item(i).N31.ToString.PadLeft(7)  ' N31
                columnValues(9) = _answers.Item(i).N32.ToString.PadLeft(7)  ' N32

                dt.Rows.Add(columnValues)

            Next

            ' Load data table in data grid
            ' Note: This must be done before the numbers are changed
            dgPlans.DataSource = dt

            ' Set the values to be used for the search refinement
            lblDesiredOutput.Text = "Desired CKOUT1: " & (_answers.Item(0).foutUser / 1000000).ToString("f6") & " MHz"

            ' Tell the user what to do next
            lblPossibleDirections.Text = "Here are the possible free run solutions, sorted with the smallest " & _
                                 "error between the desired output clock frequency and the calculated output clock " & _
                                 "frequency first."

            ' Set the up/down control value and valid range
            nudChoice.Value = 1                             ' The first row
            ' Value is set to 1 before Maximum shrinks, so a previous choice above the new row
            ' count cannot fall outside the range. The user chooses 1-based row numbers.
            nudChoice.Maximum = _answers.Count              ' Total number of rows

            btnNextPlans.Enabled = True     ' Enable the next button
            nudChoice.Enabled = True
            dgPlans.Visible = True          ' Ensure that user sees details
            btnSave.Visible = True
            lblDesiredOutput.Visible = True


        End If

    End Sub

    ''' <summary>
    ''' Saves the whole _answers list, not only what the grid shows, to the file chosen in the
    ''' dialog.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        If SaveFileDialog.ShowDialog = DialogResult.OK Then
            _answers.SaveToCSVFile(SaveFileDialog.FileName)
        End If

    End Sub

    ''' <summary>
    ''' Takes the chosen row and loads its dividers and frequencies into the N3 and low-speed
    ''' controls, so the values the user types later are computed against the same plan.
    ''' </summary>
    Private Sub btnNextPlans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextPlans.Click

        ' Clear the string
        _freeRunModeDetails = ""

        ' Save the choice and inform the user to go to the next step
        _selected = nudChoice.Value - 1

        ' Set the N3 values
        CtlN31.N3 = _answers.Item(_selected).N31
        ' Only N31 and N32 come from the plan. N33 and N34 are left for the user on the next
        ' panel.
        CtlN32.N3 = _answers.Item(_selected).N32

        ' Set the f3 values.
        CtlN31.F3_Hz = _answers.Item(_selected).f3
        ' Every N3 control gets the same f3, because every input must divide down to the common
        ' phase detector frequency.
        CtlN32.F3_Hz = _answers.Item(_selected).f3
        CtlN33.F3_Hz = _answers.Item(_selected).f3
        CtlN34.F3_Hz = _answers.Item(_selected).f3

        ' Set up the low speed dividers
        CtlNC1LS.LowSpeedDivider = _answers.Item(_selected).NC1_LS

        ' Set F_OSC and N1_HS
        CtlNC1LS.FOSC = _answers.Item(_selected).fosc
        ' All five low-speed controls share the plan's fosc and N1_HS, so each output frequency
        ' shown is fosc divided by N1_HS and that control's own divider.
        CtlNC2LS.FOSC = _answers.Item(_selected).fosc
        CtlNC3LS.FOSC = _answers.Item(_selected).fosc
        CtlNC4LS.FOSC = _answers.Item(_selected).fosc
        CtlNC5LS.FOSC = _answers.Item(_selected).fosc

        CtlNC1LS.N1_HS = _answers.Item(_selected).N1_HS
        CtlNC2LS.N1_HS = _answers.Item(_selected).N1_HS
        CtlNC3LS.N1_HS = _answers.Item(_selected).N1_HS
        CtlNC4LS.N1_HS = _answers.Item(_selected).N1_HS
        CtlNC5LS.N1_HS = _answers.Item(_selected).N1_HS

        ' Get the dividers for the other inputs

        MakePanelVisible(PanelOption.OtherN3)

    End Sub

    ''' <summary>
    ''' Checks CKIN2 to CKIN4 and moves on to the low-speed divider panel.
    ''' </summary>
    Private Sub btnNextN3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextN3.Click

        ' Clear the string
        _freeRunModeDetails = ""

        ' Validate the values input by the user
        Dim err As String = ""

        ' Validate the inputs
        err = HandleError(err, FrequencyPlanner.Range.IsValidInputFrequency(_chipType, False, CtlN32.CKIN_Hz), 2, True)
        ' Orders above nudCountInput are skipped by HandleError, so a hidden control's value
        ' cannot block the step. For example, with three inputs only CKIN2 and CKIN3 are checked.
        err = HandleError(err, FrequencyPlanner.Range.IsValidInputFrequency(_chipType, False, CtlN33.CKIN_Hz), 3, True)
        err = HandleError(err, FrequencyPlanner.Range.IsValidInputFrequency(_chipType, False, CtlN34.CKIN_Hz), 4, True)
        If err.Length > 0 Then
            MsgBox("Input Clocks Error: " & err)
            Return  ' An error occured so return
        End If

        MakePanelVisible(PanelOption.OtherLS)

    End Sub

    ''' <summary>
    ''' The last step checks CKOUT2 to CKOUT5, combines the chosen plan with the user's dividers
    ''' into _planAnswer, and writes the full plan, loop bandwidth, lock range, phase offset and
    ''' free-run details into rtbAnswer.
    ''' </summary>
    Private Sub btnNextNCLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextNCLS.Click

        ' Validate the values input by the user
        Dim err As String = ""

        ' Validate the inputs
        err = HandleError(err, FrequencyPlanner.Range.IsValidOutputFrequency(_chipType, False, False, CtlNC2LS.OutputClockFrequencyHz), 2, False)
        err = HandleError(err, FrequencyPlanner.Range.IsValidOutputFrequency(_chipType, False, False, CtlNC3LS.OutputClockFrequencyHz), 3, False)
        err = HandleError(err, FrequencyPlanner.Range.IsValidOutputFrequency(_chipType, False, False, CtlNC4LS.OutputClockFrequencyHz), 4, False)
        err = HandleError(err, FrequencyPlanner.Range.IsValidOutputFrequency(_chipType, False, False, CtlNC5LS.OutputClockFrequencyHz), 5, False)
        If err.Length > 0 Then
            MsgBox("Output Clocks Error: " & err)
            Return  ' An error occured so return
        End If

        ' Set up the class for the calculation
        _planAnswer = New FrequencyPlanner.FrequencyPlanValuesM

        ' p is the plan picked on the grid panel, and the fields for clock 1 are all read from it.
        Dim p As FrequencyPlanner.FrequencyPlanValuesFreeRun = _answers.Item(_selected)

        ' Create the input frequency list
        Dim inRatios As New FrequencyPlanner.RatioList(False)
        ' Each extra input is stored as a ratio to CKIN1 (p.fin). Every slot from 2 to 4 is filled
        ' whatever the input count.
        inRatios.SetRatio(2, New FrequencyPlanner.Ratio(CtlN32.CKIN_Hz, p.fin))
        inRatios.SetRatio(3, New FrequencyPlanner.Ratio(CtlN33.CKIN_Hz, p.fin))
        inRatios.SetRatio(4, New FrequencyPlanner.Ratio(CtlN34.CKIN_Hz, p.fin))
        inRatios.ReduceAll()

        ' Create the output frequency list
        Dim outRatios As New FrequencyPlanner.RatioList(True)
        ' Each extra output is stored as a ratio to the requested CKOUT1 frequency, not to the
        ' actual free-run frequency.
        outRatios.SetRatio(2, New FrequencyPlanner.Ratio(CtlNC2LS.OutputClockFrequencyHz, p.foutUser))
        outRatios.SetRatio(3, New FrequencyPlanner.Ratio(CtlNC3LS.OutputClockFrequencyHz, p.foutUser))
        outRatios.SetRatio(4, New FrequencyPlanner.Ratio(CtlNC4LS.OutputClockFrequencyHz, p.foutUser))
        outRatios.SetRatio(5, New FrequencyPlanner.Ratio(CtlNC5LS.OutputClockFrequencyHz, p.foutUser))
        outRatios.ReduceAll()

        ' Set up the PLL dividers
        With _planAnswer
            ' Every slot is filled even when fewer clocks are used. The real counts go to
            ' WriteFreqPlanAnswer and FindRange as separate arguments.
            .useFreeRun = True      ' This is now a free run mode solution
            .inputRatios = inRatios.Clone
            .outputRatios = outRatios.Clone
            .denominator = p.denominator
            .f3 = p.f3
            .fin1 = p.fin
            .fin2 = CtlN32.CKIN_Hz
            .fin3 = CtlN33.CKIN_Hz
            .fin4 = CtlN34.CKIN_Hz
            .fosc = p.fosc
            .fout1 = p.foutUser
            .fout2 = CtlNC2LS.OutputClockFrequencyHz
            .fout3 = CtlNC3LS.OutputClockFrequencyHz
            .fout4 = CtlNC4LS.OutputClockFrequencyHz
            .fout5 = CtlNC5LS.OutputClockFrequencyHz
            .xaxbFreq = p.xaxbFreq
            .N1 = p.N1
            .N1_HS = p.N1_HS
            .N2 = p.N2
            .N2_HS = p.N2_HS
            .N2_LS = p.N2_LS
            .N31 = p.N31
            .N32 = p.N32
            .N33 = CtlN33.N3
            .N34 = CtlN34.N3
            .NC1_LS = p.NC1_LS
            .NC2_LS = CtlNC2LS.LowSpeedDivider
            .NC3_LS = CtlNC3LS.LowSpeedDivider
            .NC4_LS = CtlNC4LS.LowSpeedDivider
            .NC5_LS = CtlNC5LS.LowSpeedDivider
            .numerator = p.numerator
            .useFSYNC = False                   ' No JESD204B in Free Run mode
            .useNarrowband = True
        End With

        ' Display final solution and frequency plan
        rtbAnswer.Text = Glue.WriteFreqPlanAnswer( _
                                   _planAnswer, _
                                   outRatios, _
                                   nudCountInput.Value, _
                                   nudCountOutput.Value, _
                                   False, _
                                   _chipType)

        ' Calculate the loop filter
        Dim Bandwidth As New FrequencyPlanner.LoopBandwidth(_chipType)
        ' Needs the finished _planAnswer, so it must come after the With block. The same holds for
        ' the part number and lock range below.
        _planAnswerBW = Bandwidth.CalculateBandwidths(_planAnswer)

        ' Get the part number
        lblPartNumber.Text = Glue.CreatePartNumber(_chipType, _planAnswer)
        lblPartNumber.Visible = True

        ' Write out the other settings
        rtbAnswer.Text &= Glue.CreateLoopBWAnswer(_chipType, _planAnswerBW)
        ' Writes the lock range text for the active input and output counts after the loop
        ' bandwidth text, keeping the report in the order it is built.
        Dim lr As New FrequencyPlanner.LockRange(_chipType)
        rtbAnswer.Text &= lr.FindRange(nudCountInput.Value, nudCountOutput.Value, _planAnswer).ToString

        ' Get the phase offset resolution information
        rtbAnswer.Text &= Glue.WritePhaseOffsetResolution(_planAnswer.N1_HS, _planAnswer.fosc)

        ' Set the details string
        _freeRunModeDetails = "Free Run Mode Details: " & vbCrLf & _
                              "  Actual CKOUT1 while in Free Run: " & (p.foutActual / 1000000).ToString("f6") & " MHz" & vbCrLf & _
                              "  Error between Actual and Desired CKOUT1: " & p.foutError.ToString("f6") & " ppm" & vbCrLf & _
                              "  Actual CKOUT1/XA-XB Frequency Ratio: " & p.ratio.ToString("f6") & vbCrLf & _
                              vbCrLf

        ' Add to the answer
        rtbAnswer.Text &= _freeRunModeDetails

        ' All done.  Have user accept the answer
        MakePanelVisible(PanelOption.Results)

    End Sub

    ''' <summary>
    ''' Closes with OK so the caller can read PlanAnswer, PlanAnswerBW, PartNumber and the details
    ''' string.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' One handler serves the Cancel button on five panels, so each closes the dialog the same way.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                Handles btnCancel1.Click, btnCancel3.Click, btnCancelN3.Click, btnCancelNCLS.Click, btnCancelSearch.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds a line to errStr only when the clock number is within the active input or output count
    ''' and the status is not fine; otherwise it returns errStr unchanged. Because calls are
    ''' chained, messages build up. For example, with three outputs, a failing CKOUT2 adds a line
    ''' break, "CKOUT2: " and its feedback, while a failing CKOUT4 is ignored.
    ''' </summary>
    Private Function HandleError(ByVal errStr As String, ByVal t As FrequencyPlanner.Status, ByVal order As Int32, ByVal isInput As Boolean) As String

        If isInput Then
            If order <= nudCountInput.Value Then
                If Not t.isFine Then Return errStr & vbCrLf & "CKIN" & order.ToString & ": " & t.Feedback
            End If
        Else
            If order <= nudCountOutput.Value Then
                If Not t.isFine Then Return errStr & vbCrLf & "CKOUT" & order.ToString & ": " & t.Feedback
            End If
        End If

        Return errStr

    End Function


    ''' <summary>
    ''' Each case shows exactly one of the six panels and hides the other five, so only one wizard
    ''' step is ever visible.
    ''' </summary>
    Private Sub MakePanelVisible(ByVal p As PanelOption)
        Select Case p
            Case PanelOption.Configuration
                pConfiguration.Visible = True
                pResults.Visible = False
                pSearchRefinements.Visible = False
                pPossibleFrequencyPlans.Visible = False
                pN3.Visible = False
                pNCLS.Visible = False

            Case PanelOption.Results
                pConfiguration.Visible = False
                pResults.Visible = True
                pSearchRefinements.Visible = False
                pPossibleFrequencyPlans.Visible = False
                pN3.Visible = False
                pNCLS.Visible = False

            Case PanelOption.SearchRefinements
                pConfiguration.Visible = False
                pResults.Visible = False
                pSearchRefinements.Visible = True
                pPossibleFrequencyPlans.Visible = False
                pN3.Visible = False
                pNCLS.Visible = False

            Case PanelOption.PossiblePlans
                pConfiguration.Visible = False
                pResults.Visible = False
                pSearchRefinements.Visible = False
                pPossibleFrequencyPlans.Visible = True
                pN3.Visible = False
                pNCLS.Visible = False

            Case PanelOption.OtherN3
                pConfiguration.Visible = False
                pResults.Visible = False
                pSearchRefinements.Visible = False
                pPossibleFrequencyPlans.Visible = False
                pN3.Visible = True
                pNCLS.Visible = False

            Case PanelOption.OtherLS
                pConfiguration.Visible = False
                pResults.Visible = False
                pSearchRefinements.Visible = False
                pPossibleFrequencyPlans.Visible = False
                pN3.Visible = False
                pNCLS.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Each Back button returns to the panel before its own, and no state is reset. Moving forward
    ''' again reruns that step's validation and calculation.
    ''' </summary>
    Private Sub btnBackResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackResults.Click
        MakePanelVisible(PanelOption.OtherLS)
    End Sub

    Private Sub btnBackSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackSearch.Click
        MakePanelVisible(PanelOption.Configuration)
    End Sub

    Private Sub btnBackPlans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackPlans.Click
        MakePanelVisible(PanelOption.SearchRefinements)
    End Sub

    Private Sub btnBackN3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackN3.Click
        MakePanelVisible(PanelOption.PossiblePlans)
    End Sub

    Private Sub btnBackNCLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackNCLS.Click
        MakePanelVisible(PanelOption.OtherN3)
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on the radio button being cleared as well as the one being checked, so
    ''' each handler acts only when its own button is checked. That switches input between the exact
    ''' XA-XB frequency and the band list.
    ''' </summary>
    Private Sub rbXAXBFreq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbXAXBFreq.CheckedChanged
        If rbXAXBFreq.Checked Then
            nudXAXBFreq.Enabled = True              ' XA-XB Frequency
            cbxFreqRange.Enabled = False            ' XA-XB Range
        End If

    End Sub

    Private Sub rbXAXBRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbXAXBRange.CheckedChanged
        If rbXAXBRange.Checked Then
            nudXAXBFreq.Enabled = False             ' XA-XB Frequency
            cbxFreqRange.Enabled = True             ' XA-XB Range
        End If

    End Sub

#End Region

End Class
