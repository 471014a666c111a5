Imports PrecisionClockMgr.FrequencyPlanner
Imports PrecisionClock.commonRoutines
Imports PrecisionClockMgr.constClass

Partial Public Class frmFrequencyPlannerInexact2
    Inherits System.Windows.Forms.Form

#Region "Properties"
    Public ReadOnly Property PartNumber() As String
        Get
            ' The text is empty or stale until WriteResultsText has run for the current plan.
            Return lblPartNumber.Text
        End Get
    End Property
    Public ReadOnly Property CountOutput() As Integer
        Get
            ' The Decimal value converts implicitly to Integer. The value always fits, because
            ' Maximum is at most 5.
            Return nudCountOutput.Value
        End Get
    End Property
    Public ReadOnly Property CountInput() As Integer
        Get
            Return nudCountInput.Value
        End Get
    End Property
    Public ReadOnly Property PlanAnswer() As FrequencyPlanValuesM
        Get
            Return _planAnswer
        End Get
    End Property
    Public ReadOnly Property UseFsync() As Boolean
        Get
            Return cbxEnableFSYNC.Checked
        End Get
    End Property
    Public ReadOnly Property PlanAnswerBW() As LoopBandwidthValues
        Get
            Return _planAnswerBW
        End Get
    End Property
    Public ReadOnly Property InexactModeDetailsString() As String
        Get
            Return _inexactModeDetails
        End Get
    End Property
    ''' <summary>
    ''' This must be set before the form is shown. Load reads _chipType and _allowInexact for the
    ''' title, the count controls and cbxForceInexact, and it does not read them again later.
    ''' </summary>
    Public WriteOnly Property ChipType() As PrecisionClock.ChipTypeOption
        Set(ByVal Value As PrecisionClock.ChipTypeOption)

            'default to not allowing inexact mode
            _allowInexact = False
            'switch depending on part selected
            Select Case Value
                Case PrecisionClock.ChipTypeOption.Si5319
                    _allowInexact = True  '**** added 2009.06.16
                    'value cannot exceed one
                    nudCountInput.Maximum = 1
                    nudCountOutput.Maximum = 1
                    'default to one
                    nudCountInput.Value = 1
                    nudCountOutput.Value = 1
                    'disable FSYNC mode
                    cbxEnableFSYNC.Visible = False
                    ' If the box was checked, clearing it raises cbxEnableFSYNC_CheckedChanged.
                    ' That resets the CtlRatioOut5 names and re-enables both count boxes.
                    cbxEnableFSYNC.Checked = False
                    'number inputs and outputs that are active by default
                    CtlRatioIn2.RatioVisible = False
                    CtlRatioIn3.RatioVisible = False
                    CtlRatioIn4.RatioVisible = False
                    CtlRatioOut2.RatioVisible = False
                    CtlRatioOut3.RatioVisible = False
                    CtlRatioOut4.RatioVisible = False
                    CtlRatioOut5.RatioVisible = False
                    lblPartNumber.Visible = True

                Case PrecisionClock.ChipTypeOption.Si5319_1
                    _allowInexact = True
                    'value cannot exceed two
                    nudCountInput.Maximum = 2
                    nudCountOutput.Maximum = 2
                    'default to two
                    nudCountInput.Value = 2
                    nudCountOutput.Value = 2
                    'disable FSYNC mode
                    cbxEnableFSYNC.Visible = False
                    cbxEnableFSYNC.Checked = False
                    'number inputs and outputs that are active by default
                    CtlRatioIn2.RatioVisible = True
                    CtlRatioIn3.RatioVisible = False
                    CtlRatioIn4.RatioVisible = False
                    CtlRatioOut2.RatioVisible = True
                    CtlRatioOut3.RatioVisible = False
                    CtlRatioOut4.RatioVisible = False
                    CtlRatioOut5.RatioVisible = False
                    lblPartNumber.Visible = True

                Case PrecisionClock.ChipTypeOption.Si5322
                    'value cannot exceed two
                    nudCountInput.Maximum = 2
                    nudCountOutput.Maximum = 2
                    'default to two
                    nudCountInput.Value = 2
                    nudCountOutput.Value = 2
                    'disable FSYNC mode
                    cbxEnableFSYNC.Visible = False
                    cbxEnableFSYNC.Checked = False
                    'number inputs and outputs that are active by default
                    CtlRatioIn2.RatioVisible = True
                    CtlRatioIn3.RatioVisible = False
                    CtlRatioIn4.RatioVisible = False
                    CtlRatioOut2.RatioVisible = True
                    CtlRatioOut3.RatioVisible = False
                    CtlRatioOut4.RatioVisible = False
                    CtlRatioOut5.RatioVisible = False
                    lblPartNumber.Visible = True

                Case PrecisionClock.ChipTypeOption.Si5348
                    _allowInexact = True
                    'value cannot exceed two
                    nudCountInput.Maximum = 2
                    nudCountOutput.Maximum = 2
                    'default to two
                    nudCountInput.Value = 2
                    nudCountOutput.Value = 2
                    'disable FSYNC mode
                    cbxEnableFSYNC.Visible = False
                    cbxEnableFSYNC.Checked = False
                    'number inputs and outputs that are active by default
                    CtlRatioIn2.RatioVisible = True
                    CtlRatioIn3.RatioVisible = False
                    CtlRatioIn4.RatioVisible = False
                    CtlRatioOut2.RatioVisible = True
                    CtlRatioOut3.RatioVisible = False
                    CtlRatioOut4.RatioVisible = False
                    CtlRatioOut5.RatioVisible = False
                    lblPartNumber.Visible = True

                Case PrecisionClock.ChipTypeOption.Si5327
                    'value cannot exceed four inputs and five outputs
                    nudCountInput.Maximum = 4
                    nudCountOutput.Maximum = 5
                    'default to four inputs and five outputs
                    nudCountInput.Value = 4
                    nudCountOutput.Value = 5
                    'disable FSYNC mode
                    cbxEnableFSYNC.Visible = False
                    cbxEnableFSYNC.Checked = False
                    'number inputs and outputs that are active by default
                    CtlRatioIn2.RatioVisible = True
                    CtlRatioIn3.RatioVisible = True
                    CtlRatioIn4.RatioVisible = True
                    CtlRatioOut2.RatioVisible = True
                    CtlRatioOut3.RatioVisible = True
                    CtlRatioOut4.RatioVisible = True
                    CtlRatioOut5.RatioVisible = True
                    lblPartNumber.Visible = True

                Case PrecisionClock.ChipTypeOption.Si5368
                    _allowInexact = True
                    'value cannot exceed four inputs and five outputs
                    nudCountInput.Maximum = 4
                    nudCountOutput.Maximum = 5
                    'default to four inputs and five outputs
                    nudCountInput.Value = 4
                    nudCountOutput.Value = 5
                    'FSYNC mode is available but off by default
                    cbxEnableFSYNC.Visible = True
                    cbxEnableFSYNC.Checked = False
                    'number inputs and outputs that are active by default
                    CtlRatioIn2.RatioVisible = True
                    CtlRatioIn3.RatioVisible = True
                    CtlRatioIn4.RatioVisible = True
                    CtlRatioOut2.RatioVisible = True
                    CtlRatioOut3.RatioVisible = True
                    CtlRatioOut4.RatioVisible = True
                    CtlRatioOut5.RatioVisible = True
                    lblPartNumber.Visible = True

                Case PrecisionClock.ChipTypeOption.Si5369
                    _allowInexact = True
                    'value cannot exceed four inputs and five outputs
                    nudCountInput.Maximum = 4
                    nudCountOutput.Maximum = 5
                    'default to four inputs and five outputs
                    nudCountInput.Value = 4
                    nudCountOutput.Value = 5
                    'FSYNC mode is available but off by default
                    cbxEnableFSYNC.Visible = True
                    cbxEnableFSYNC.Checked = False
                    'number inputs and outputs that are active by default
                    CtlRatioIn2.RatioVisible = True
                    CtlRatioIn3.RatioVisible = True
                    CtlRatioIn4.RatioVisible = True
                    CtlRatioOut2.RatioVisible = True
                    CtlRatioOut3.RatioVisible = True
                    CtlRatioOut4.RatioVisible = True
                    CtlRatioOut5.RatioVisible = True
                    lblPartNumber.Visible = True

            End Select

            'remember the current part selection
            _chipType = Value
        End Set
    End Property
#End Region

#Region "Event Handlers"
    'form load
    Private Sub frmFrequencyPlanner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load default values into the form
        Me.Text = "DSPLLsim: Frequency Planner for " + _chipType.ToString
        Me.cbxEnableUniqueFosc.Visible = False

        'load properties
        ckinrate3.SetChannel(3)
        ckinrate4.SetChannel(4)
        ' Every ratio control, including the output ones, starts from the input frequency.
        ' btnNextConfiguration_Click later overwrites the output controls with the output
        ' frequency.
        Dim ckin As Long = Me.ctlFreqs.InputFrequencyHz

        CtlRatioIn2.InputFrequencyHz = ckin
        CtlRatioIn3.InputFrequencyHz = ckin
        CtlRatioIn4.InputFrequencyHz = ckin
        CtlRatioOut2.InputFrequencyHz = ckin
        CtlRatioOut3.InputFrequencyHz = ckin
        CtlRatioOut4.InputFrequencyHz = ckin
        CtlRatioOut5.InputFrequencyHz = ckin
        CtlNCLSFsyncWithMath1.CKOUT2 = ckin

        'remove the input and output "number" controls
        If _chipType = PrecisionClock.ChipTypeOption.Si5319 Then
            nudCountInput.Visible = False
            nudCountOutput.Visible = False
            lblCountInput.Visible = False
            lblCountOutput.Visible = False
        Else
            nudCountInput.Visible = True
            nudCountOutput.Visible = True
            lblCountInput.Visible = True
            lblCountOutput.Visible = True
        End If

        'default to using exact match mode on Si533x
        Me._inexactModeDetails = ""
        'remember if wizard was started from ckinrate form
        Me._cameFromCkinrate = False
        'set initial visibility
        Me.cbxForceInexact.Visible = _allowInexact
        ' cbxForceInexact visibility is decided here, once, from the chip set before the form was
        ' shown.
        MakePanelVisible(PanelOption.Configuration)


    End Sub

    ''' <summary>
    ''' When checked, output 5 becomes FS_OUT, driven from CKOUT2. On Si5368 and Si5369 the counts
    ''' are locked at 4 in and 5 out. Unchecking re-enables the counts but does not restore their
    ''' earlier values.
    ''' </summary>
    Private Sub cbxEnableFSYNC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxEnableFSYNC.CheckedChanged
        If cbxEnableFSYNC.Checked Then
            CtlRatioOut5.InputName = "CKOUT2"
            CtlRatioOut5.OutputName = "FS_OUT"

            'frame sync mode is always 4 in 5 out
            If _chipType = PrecisionClock.ChipTypeOption.Si5368 Or _chipType = PrecisionClock.ChipTypeOption.Si5369 Then
                nudCountInput.Value = 4
                nudCountOutput.Value = 5
                nudCountInput.Enabled = False
                nudCountOutput.Enabled = False
            End If
        Else
            CtlRatioOut5.InputName = "CKOUT1"
            CtlRatioOut5.OutputName = "CKOUT5"
            nudCountInput.Enabled = True
            nudCountOutput.Enabled = True

        End If
    End Sub

    'click to use inexact mode
    Private Sub cbxForceInexact_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxForceInexact.CheckedChanged
        'for 533x, hide the FSYNC option
        If _chipType = PrecisionClock.ChipTypeOption.Si5368 Then
            ' This applies to Si5368 only. Forcing inexact mode unchecks and disables FSYNC, and
            ' clearing it checks FSYNC again. Either change raises cbxEnableFSYNC_CheckedChanged,
            ' which locks or unlocks the counts.
            cbxEnableFSYNC.Enabled = Not cbxForceInexact.Checked

            'for exact mode, force FSYNC on for 533x
            cbxEnableFSYNC.Checked = Not cbxForceInexact.Checked
        End If

    End Sub

    'next configuration step
    Private Sub btnNextConfiguration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNextConfiguration.Click

        'default to using exact match mode on Si533x
        Me._inexactModeDetails = ""

        'validate frequencies entered
        Dim errText As String = ""

        'only the input clock frequency can be checked at this point
        errText = HandleError(errText, Range.IsValidInputFrequency(_chipType, False, Me.ctlFreqs.InputFrequencyHz), 1, True)
        If errText.Length > 0 Then
            MsgBox("Input Clock Error: " + errText)
            Exit Sub
        End If

        'check output is within range- but don't check for 4fosc limit
        errText = HandleError(errText, Range.IsValidOutputFrequency(_chipType, False, False, Me.ctlFreqs.OutputFrequencyHz), 1, False)
        If errText.Length > 0 Then
            MsgBox("Output Clock Error: " + errText)
            Exit Sub
        End If

        'copy input frequency to other clocks
        Dim ckin As Long = Me.ctlFreqs.InputFrequencyHz
        ' Inputs 2 to 4 take their base frequency from CKIN1, and outputs 2 to 5 take theirs from
        ' output 1. The ratios entered next are relative to these values.
        CtlRatioIn2.InputFrequencyHz = ckin
        CtlRatioIn3.InputFrequencyHz = ckin
        CtlRatioIn4.InputFrequencyHz = ckin

        'copy output frequency to other clocks
        CtlRatioOut2.InputFrequencyHz = Me.ctlFreqs.OutputFrequencyHz
        CtlRatioOut3.InputFrequencyHz = Me.ctlFreqs.OutputFrequencyHz
        CtlRatioOut4.InputFrequencyHz = Me.ctlFreqs.OutputFrequencyHz
        CtlRatioOut5.InputFrequencyHz = Me.ctlFreqs.OutputFrequencyHz
        CtlNCLSFsyncWithMath1.CKOUT2 = Me.ctlFreqs.OutputFrequencyHz

        'set initial string
        lblSi5319Note.Visible = (_chipType = PrecisionClock.ChipTypeOption.Si5319)
        ' Si5319 shows its own note in place of the input directions, since it has only one input.
        lblInputClocksDirections.Visible = Not (_chipType = PrecisionClock.ChipTypeOption.Si5319)

        'hide the FS_OUT equation
        CtlNCLSFsyncWithMath1.EquationVisible = False

        'hide the unneeded controls and write equations
        If nudCountInput.Value = 1 Then
            'hide all but input 1
            lblInputClocksDirections.Text = "There are no other input clocks to configure. Change the number of input clocks in the Configuation window to add more signals. Or click Next to continue configuring the output clocks."
            CtlRatioIn2.RatioVisible = False
            CtlRatioIn3.RatioVisible = False
            CtlRatioIn4.RatioVisible = False
            lblN3Directions.Text = "There are no other input clocks to configure. Change the number of input clocks in the Configuation window to add more signals. Or click Next to continue configuring the output clocks."
            CtlN32.EquationVisible = False
            CtlN33.EquationVisible = False
            CtlN34.EquationVisible = False

        ElseIf nudCountInput.Value = 2 Then
            lblInputClocksDirections.Text = "Enter the ratio for each input clock."
            CtlRatioIn2.RatioVisible = True
            ' Hidden ratio controls keep their previous values. Only visibility changes here.
            CtlRatioIn3.RatioVisible = False
            CtlRatioIn4.RatioVisible = False
            lblN3Directions.Text = "Enter the other N3 values based on the calculated f3. N31 has already been calculated in previous steps."
            CtlN32.EquationVisible = True
            CtlN33.EquationVisible = False
            CtlN34.EquationVisible = False

        ElseIf nudCountInput.Value = 3 Then
            lblInputClocksDirections.Text = "Enter the ratio for each input clock."
            CtlRatioIn2.RatioVisible = True
            CtlRatioIn3.RatioVisible = True
            CtlRatioIn4.RatioVisible = False
            lblN3Directions.Text = "Enter the other N3 values based on the calculated f3. N31 has already been calculated in previous steps."
            CtlN32.EquationVisible = True
            CtlN33.EquationVisible = True
            CtlN34.EquationVisible = False

        ElseIf nudCountInput.Value = 4 Then
            lblInputClocksDirections.Text = "Enter the ratio for each input clock."
            CtlRatioIn2.RatioVisible = True
            CtlRatioIn3.RatioVisible = True
            CtlRatioIn4.RatioVisible = True
            lblN3Directions.Text = "Enter the other N3 values based on the calculated f3. N31 has already been calculated in previous steps."
            CtlN32.EquationVisible = True
            CtlN33.EquationVisible = True
            CtlN34.EquationVisible = True

        End If

        'hide the unneeded output frequency controls and set number of equations to write
        If nudCountOutput.Value = 1 Then
            'hide all but output 1
            lblOutputClocksDirections.Text = "There are no other output clocks to configure. Change the number of output clocks in the Configuration window to add more signals. Or click Next to continue with the wizard."
            CtlRatioOut2.RatioVisible = False
            CtlRatioOut3.RatioVisible = False
            CtlRatioOut4.RatioVisible = False
            CtlRatioOut5.RatioVisible = False
            lblNCLSDirections.Text = "There are no other output clocks to configure. Change the number of output clocks in the Configuration window to add more signals. Or click Next to continue with the wizard."
            CtlNC2LS.EquationVisible = False
            CtlNC3LS.EquationVisible = False
            CtlNC4LS.EquationVisible = False
            CtlNC5LS.EquationVisible = False

        ElseIf nudCountOutput.Value = 2 Then
            lblOutputClocksDirections.Text = "Enter the ratio for each output clock."
            CtlRatioOut2.RatioVisible = True
            CtlRatioOut3.RatioVisible = False
            CtlRatioOut4.RatioVisible = False
            CtlRatioOut5.RatioVisible = False
            lblNCLSDirections.Text = "Enter the other low speed dividers for the output clocks based on N1_HS and fosc. NC1_LS has already been calculated in the previous steps."
            CtlNC2LS.EquationVisible = True
            CtlNC3LS.EquationVisible = False
            CtlNC4LS.EquationVisible = False
            CtlNC5LS.EquationVisible = False

        ElseIf nudCountOutput.Value = 3 Then
            lblOutputClocksDirections.Text = "Enter the ratio for each output clock."
            CtlRatioOut2.RatioVisible = True
            CtlRatioOut3.RatioVisible = True
            CtlRatioOut4.RatioVisible = False
            CtlRatioOut5.RatioVisible = False
            lblNCLSDirections.Text = "Enter the other low speed dividers for the output clocks based on N1_HS and fosc. NC1_LS has already been calculated in the previous steps."
            CtlNC2LS.EquationVisible = True
            CtlNC3LS.EquationVisible = True
            CtlNC4LS.EquationVisible = False
            CtlNC5LS.EquationVisible = False

        ElseIf nudCountOutput.Value = 4 Then
            lblOutputClocksDirections.Text = "Enter the ratio for each output clock."
            CtlRatioOut2.RatioVisible = True
            CtlRatioOut3.RatioVisible = True
            CtlRatioOut4.RatioVisible = True
            CtlRatioOut5.RatioVisible = False
            lblNCLSDirections.Text = "Enter the other low speed dividers for the output clocks based on N1_HS and fosc. NC1_LS has already been calculated in the previous steps."
            CtlNC2LS.EquationVisible = True
            CtlNC3LS.EquationVisible = True
            CtlNC4LS.EquationVisible = True
            CtlNC5LS.EquationVisible = False

        ElseIf nudCountOutput.Value = 5 Then
            lblOutputClocksDirections.Text = "Enter the ratio for each output clock."
            CtlRatioOut2.RatioVisible = True
            CtlRatioOut3.RatioVisible = True
            CtlRatioOut4.RatioVisible = True
            CtlRatioOut5.RatioVisible = True
            lblNCLSDirections.Text = "Enter the other low speed dividers for the output clocks based on N1_HS and fosc. NC1_LS has already been calculated in the previous steps."
            CtlNC2LS.EquationVisible = True
            CtlNC3LS.EquationVisible = True
            CtlNC4LS.EquationVisible = True
            CtlNC5LS.EquationVisible = True

        End If

        'FSYNC mode uses only the second input ratio and the FS_OUT clock
        If cbxEnableFSYNC.Checked Then
            'hide and disable all but inputs 1, and hide output 5, and make FS_OUT clock visible at the output
            lblInputClocksDirections.Text = "Enter the ratio for CKIN2. CKIN3 and CKIN4 are configured later using CLKIN3RATE and CLKIN4RATE."
            CtlRatioIn2.RatioVisible = True
            CtlRatioIn3.RatioVisible = False
            CtlRatioIn4.RatioVisible = False
            CtlNCLSFsyncWithMath1.EquationVisible = True
            CtlRatioOut5.RatioVisible = False

        End If

        'backup original values in case need to switch from exact to inexact
        _originalInputCount = Convert.ToInt32(nudCountInput.Value)
        _originalInputMax = Convert.ToInt32(nudCountInput.Maximum)

        'switch lower frequency limit if inexact mode is forced
        If cbxForceInexact.Checked Then
            'restrict minimum F3 to 16 kHz
            If ctlFreqs.OutputFrequencyHz < FrequencyPlanInexact.CROSS_OVER_FREQ_HZ Then
                'make the lower limit of F3 equal to the output frequency such that no subintegers are allowed
                Me.nudMinimumF3.Value = 16
                Me.nudMinimumF3.Enabled = False
                ' This is a shared limit on FrequencyPlanInexact, not a form field. It stays at
                ' 16000 Hz for later searches, and nothing here restores it. The spin box shows 16
                ' for the same 16000 Hz, so keep the two values in step.
                FrequencyPlanInexact.MINIMUM_F3_LIMIT_HZ = 16000
            Else
                Me.nudMinimumF3.Enabled = True
            End If
            'display message for user
            lblSearchDirections.Text = "Using an approximate value for the output clock frequency has been chosen. Enter the search refinements for the inexact mode frequency planning. This will help reduce the number of possible frequency plans."

            MakePanelVisible(PanelOption.SearchRefinements)

        Else
            MakePanelVisible(PanelOption.Inputs)
        End If

    End Sub

    Private Sub btnNextInputs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNextInputs.Click

        'default to using exact match mode on Si533x
        Me._inexactModeDetails = ""

        'validate frequencies entered
        Dim errText As String = ""
        ' All four inputs are validated whether or not they are visible, so a hidden control still
        ' needs a frequency that is in range.
        errText = HandleError(errText, Range.IsValidInputFrequency(_chipType, False, Me.ctlFreqs.InputFrequencyHz), 1, True) 'input clock
        errText = HandleError(errText, Range.IsValidInputFrequency(_chipType, False, Me.CtlRatioIn2.OutputFrequencyHz), 2, True)
        errText = HandleError(errText, Range.IsValidInputFrequency(_chipType, False, Me.CtlRatioIn3.OutputFrequencyHz), 3, True)
        errText = HandleError(errText, Range.IsValidInputFrequency(_chipType, False, Me.CtlRatioIn4.OutputFrequencyHz), 4, True)
        If errText.Length > 0 Then
            MsgBox("Input Clocks Error: " + errText)
            Exit Sub
        End If

        'go to next step
        MakePanelVisible(PanelOption.Outputs)


    End Sub

    Private Sub btnNextOutputs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNextOutputs.Click

        'default to using exact match mode on Si533x
        Me._inexactModeDetails = ""

        'validate frequencies entered
        Dim errText As String = ""
        errText = HandleError(errText, Range.IsValidOutputFrequency(_chipType, False, False, Me.ctlFreqs.OutputFrequencyHz), 1, False) 'first output clock
        errText = HandleError(errText, Range.IsValidOutputFrequency(_chipType, False, False, Me.CtlRatioOut2.OutputFrequencyHz), 2, False)
        errText = HandleError(errText, Range.IsValidOutputFrequency(_chipType, False, False, Me.CtlRatioOut3.OutputFrequencyHz), 3, False)
        errText = HandleError(errText, Range.IsValidOutputFrequency(_chipType, False, False, Me.CtlRatioOut4.OutputFrequencyHz), 4, False)
        If Me.cbxEnableFSYNC.Checked Then
            ' With FSYNC, output 5 is FS_OUT. Its frequency comes from CtlNCLSFsyncWithMath1, not
            ' from CtlRatioOut5, which is hidden in that mode.
            errText = HandleError(errText, Range.IsValidOutputFrequency(_chipType, False, False, Me.CtlNCLSFsyncWithMath1.OutputClock5FrequencyHz), 5, False)
        Else
            errText = HandleError(errText, Range.IsValidOutputFrequency(_chipType, False, False, Me.CtlRatioOut5.OutputFrequencyHz), 5, False)
        End If

        If errText.Length > 0 Then
            MsgBox("Output Clocks Error: " + errText)
            Exit Sub
        End If

        'create a ratioList objects
        '----------------------------------

        'create RatioList object for Input dividers
        Dim rlIn As New RatioList(False)
        ' Input 1 is the reference and gets no entry. Only positions 2 to 4 carry ratios.
        rlIn.SetRatio(2, New Ratio(CtlRatioIn2.RatioNumerator, CtlRatioIn2.RatioDenominator))
        If Me.cbxEnableFSYNC.Checked Then
            'FSYNC mode requires clocks 3 and 4 to be set to 1/1
            rlIn.SetRatio(3, New Ratio(1, 1))
            rlIn.SetRatio(4, New Ratio(1, 1))
        Else
            rlIn.SetRatio(3, New Ratio(CtlRatioIn3.RatioNumerator, CtlRatioIn3.RatioDenominator))
            rlIn.SetRatio(4, New Ratio(CtlRatioIn4.RatioNumerator, CtlRatioIn4.RatioDenominator))
        End If
        rlIn.ReduceAll()

        'create RatioList object for Output dividers
        Dim rlOut As New RatioList(True)
        ' As with the inputs, output 1 is the reference, and positions 2 to 5 are relative to it.
        rlOut.SetRatio(2, New Ratio(CtlRatioOut2.RatioNumerator, CtlRatioOut2.RatioDenominator))
        rlOut.SetRatio(3, New Ratio(CtlRatioOut3.RatioNumerator, CtlRatioOut3.RatioDenominator))
        rlOut.SetRatio(4, New Ratio(CtlRatioOut4.RatioNumerator, CtlRatioOut4.RatioDenominator))
        If Me.cbxEnableFSYNC.Checked Then
            'FSYNC mode requires fifth clock to be set to 1/NClas since N2LS is dropped such that N2 is now effectively equal to N2LS_BMEM  (not N2)
            rlOut.SetRatio(5, New Ratio(1, Me.CtlNCLSFsyncWithMath1.LowSpeedDivider))
        Else
            rlOut.SetRatio(5, New Ratio(CtlRatioOut5.RatioNumerator, CtlRatioOut5.RatioDenominator))
        End If
        rlOut.ReduceAll()



        '------------------------------------------------------------------------------------

        'create frequency plan object
        Dim fp As New FrequencyPlanMultiple
        'set maximums
        fp.N1_MAX_FIND = 10000
        fp.N2_MAX_FIND = 100

        Dim chipRange As New Range(_chipType)

        ' The main input frequency and the output/input ratio from ctlFreqs drive the search. The
        ' narrowband flag comes from the chip's Range.
        Dim listAnswer As FrequencyPlanListM = fp.FindDividers(Me.ctlFreqs.InputFrequencyHz, Me.ctlFreqs.RatioNumerator, _
               Me.ctlFreqs.RatioDenominator, chipRange.UseNarrowband, Me.cbxEnableFSYNC.Checked, _
               rlIn, rlOut)


        'check if at least one solution was found
        If listAnswer.Count > 0 Then
            'sort and grab the first member
            listAnswer.Sortf3Ascending()
            _planAnswer = listAnswer.Item(0)

            'solutions exist
            'if fsync is enabled, check if the NC5LS divider exceeds limit
            If cbxEnableFSYNC.Checked And (_planAnswer.NC5_LS > Math.Pow(2, 20) - 1) Then
                MsgBox("NC5_LS is out of range. NC5_LS when using frame sync mode (CK_CONFIG_REG = 1) is limited to 19 bits. " + _
                       "attempted value = 0x" + _planAnswer.NC5_LS.ToString("X") + _
                       "Please contact BradeVan for assistance.")
                Exit Sub
            End If
            ' The FSYNC path goes to the Ckinrate panel before the results are written, so
            ' WriteResultsText and btnOk are left for that later step.
            If cbxEnableFSYNC.Checked Then
                MakePanelVisible(PanelOption.Ckinrate)
                'prime the CKINRATE object with an fsout value
                ckinrate3.SetFsout(_planAnswer.fout5)
                ckinrate4.SetFsout(_planAnswer.fout5)
                'flag that next is results page if user comes back to this step
                '---------------------------------------------------------------
                Me._cameFromExactMode = False
            Else
                'exact solutions exist...
                'remember that the results panel were entered from this portion of the code
                Me._cameFromExactMode = True
                'write out details
                WriteResultsText()
                ' The results are written before the panel is shown, so the panel never shows text
                ' from an earlier run.
                MakePanelVisible(PanelOption.Results)
                btnOk.Enabled = True
            End If


        Else
            'no solutions- see if inexact model is allowed
            If _allowInexact Then
                'calculation impossible- see if curent part supports using an approximate value for the output clock
                'restrict minimum F3 to 16 kHz
                If ctlFreqs.OutputFrequencyHz < FrequencyPlanInexact.CROSS_OVER_FREQ_HZ Then
                    'make the lower limit of F3 equal to the output frequency such that no subintegers are allowed
                    Me.nudMinimumF3.Value = 16
                    Me.nudMinimumF3.Enabled = False
                    ' This is the same shared-limit switch as the forced-inexact path in
                    ' btnNextConfiguration_Click. Both places must agree.
                    FrequencyPlanInexact.MINIMUM_F3_LIMIT_HZ = 16000
                Else
                    Me.nudMinimumF3.Enabled = True
                End If
                'bring up next step
                MakePanelVisible(PanelOption.SearchRefinements)

                'display message for user
                lblSearchDirections.Text = "No solution was found using the exact output frequency value. Now an approximate value will be used. Enter the search refinements for the inexact mode frequency planning. This will help reduce the number of possible frequency plans."
            Else
                ' OK stays disabled while no plan was found. Note that _planAnswer may still hold
                ' a plan from an earlier successful search.
                btnOk.Enabled = False
                ' Narrowband parts explain a 2 kHz F3 floor, and wideband parts explain a 10 MHz
                ' floor. Keep both texts consistent with the Range limits.
                If chipRange.UseNarrowband Then
                    rtbAnswer.Text = "No answer is available for the provided inputs. " + vbNewLine + vbNewLine + _
                                           "The most common cause of not being able to find a solution is " + _
                                           "that all potential solutions would require an F3 that is below 2 kHz.  F3 is defined " + _
                                           "to be the frequency at the phase comparator and it is equal to the input clock " + _
                                           "frequency divided by the N3 divider.  If the output-to-input frequency ratio " + _
                                           "is comprised of large mutually prime numbers, F3 is forced to be low in value. The " + _
                                           "lower bound for F3 is 2 kHz, so DSPLLsim will not list any solutions with F3 " + _
                                           "less than 2 kHz." & vbNewLine & vbNewLine + _
                                           "Another potential issue is that the frequency resolution of CKIN is limited to 1 Hz.  Entering an input " + _
                                           "frequency to with more than 1 Hz resolution will cause DSPLLsim to not find a " + _
                                           "solution.  This can be avoided by rounding the entered value of CKIN to within " + _
                                           "1 Hz, while keeping the exact desired input to output frequency ratio.  Note " + _
                                           "that there is no loss of precision or accuracy using this technique."
                Else
                    rtbAnswer.Text = "No answer is available for the provided inputs. " + vbNewLine + vbNewLine + _
                                           "The most common cause of not being able to find a solution is " + _
                                           "that all potential solutions would require an f3 that is below 10 MHz.  f3 is defined " + _
                                           "to be the frequency at the phase comparator and it is equal to the input clock " + _
                                           "frequency divided by the N3 divider.  If the output-to-input frequency ratio " + _
                                           "is comprised of large mutually prime numbers, f3 is forced to be low in value. For wideband parts, the " + _
                                           "lower bound for f3 is 10 MHz; so DSPLLsim will not list any solutions with f3 " + _
                                           "less than 10 MHz." & vbNewLine & vbNewLine + _
                                           "Another potential issue is that the frequency resolution of CKIN is limited to 1 Hz.  Entering an input " + _
                                           "frequency to with more than 1 Hz resolution will cause DSPLLsim to not find a " + _
                                           "solution.  This can be avoided by rounding the entered value of CKIN to within " + _
                                           "1 Hz, while keeping the exact desired input to output frequency ratio.  Note " + _
                                           "that there is no loss of precision or accuracy using this technique."
                End If
                ' _cameFromExactMode is True here even though no plan exists, so going back from
                ' the results returns to the exact-mode steps.
                MakePanelVisible(PanelOption.Results)
                'flag that this is an exact solution attempt
                Me._cameFromExactMode = True
            End If
        End If

    End Sub

    Private Sub WriteResultsText()

        'start off by writing the main solution
        rtbAnswer.Text = Glue.WriteFreqPlanAnswer(_planAnswer, _planAnswer.outputRatios, Convert.ToInt32(nudCountInput.Value), _
                    Convert.ToInt32(nudCountOutput.Value), cbxEnableFSYNC.Checked, _chipType)

        'configure the FS_OUT clock if needed
        If cbxEnableFSYNC.Checked Then
            ' useFSYNC is set after the main answer text is written but before CalculateBandwidths
            ' and CreatePartNumber, so those two see the current FSYNC choice.
            _planAnswer.useFSYNC = True
        Else
            'normal mode
            _planAnswer.useFSYNC = False
        End If

        'get bandwidth numbers
        Dim calcBW As New LoopBandwidth(_chipType)
        _planAnswerBW = calcBW.CalculateBandwidths(_planAnswer)

        'write the part number
        lblPartNumber.Text = Glue.CreatePartNumber(_chipType, _planAnswer)
        lblPartNumber.Visible = True

        'add bandwidth calculations
        rtbAnswer.Text += Glue.CreateLoopBWAnswer(_chipType, _planAnswerBW)

        'append lock range details
        Dim lr As New LockRange(_chipType)
        ' Lock range uses the current counts, which may have changed since the plan was found if
        ' the user went back to an earlier panel.
        rtbAnswer.Text += lr.FindRange(Convert.ToInt32(nudCountInput.Value), Convert.ToInt32(nudCountOutput.Value), _planAnswer).ToString

        'append results of phase offset calculations
        If _chipType <> PrecisionClock.ChipTypeOption.Si5319 Then
            rtbAnswer.Text &= Glue.WritePhaseOffsetResolution(_planAnswer.N1_HS, _planAnswer.fosc)
        End If


    End Sub

#End Region

End Class
