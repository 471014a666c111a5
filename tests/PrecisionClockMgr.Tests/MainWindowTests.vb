Imports Xunit
Imports PrecisionClock

''' <summary>
''' The main window's jobs, run as the user runs them: choose and open a chip (in simulation or on
''' the board stand-in), edit and read back, and plan with the chip's dialog, whose steps are
''' driven in code, each with a harmless mistake that the dialog catches.
''' </summary>
Public Class MainWindowTests
    ''' <summary>
    ''' The chip and the board checkbox are set after Show and before Open is clicked, so Open uses
    ''' both.
    ''' </summary>
    Private Shared Function OpenMain(ByVal chip As String, ByVal board As Boolean) As frmMain
        Dim m As New frmMain
        m.Show()
        m.cbxChip.SelectedItem = chip
        m.chkConnect.Checked = board
        m.btnOpen.PerformClick()
        Return m
    End Function

    ''' <summary>Frequency plan, with the steps run on its dialog; the plan reaches the device and is read back.</summary>
    Private Shared Function Plan(ByVal m As frmMain, ByVal ParamArray steps() As Action(Of Form)) As UI
        ' A new temporary .csv path for each call, so a plan's saved list never overwrites
        ' another's.
        Dim u As New UI With {.SaveAs = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")}
        u.Drive(AddressOf m.btnPlan.PerformClick, steps)
        ' Both log checks confirm that the plan was written and read back from the device.
        Assert.DoesNotContain("Frequency plan failed", m.txtLog.Text)
        Assert.Contains("Plan written. Read back from the device:", m.txtLog.Text)
        Return u
    End Function

    Private Shared Function Answer(ByVal d As Form) As String
        ' Gives the text of the first visible RichTextBox among the dialog's controls.
        Return UI.All(d).OfType(Of RichTextBox).First(Function(r) r.Visible).Text
    End Function

    <Fact> Public Sub SimulationEditorsWriteThroughGlueAndTheRegisterMapFileReadsBack()
        UI.Run(Sub()
                   Using m As frmMain = OpenMain("LMK04828H", False)
                       Assert.Contains("Opened LMK04828H in simulation", m.txtLog.Text)
                       ' The first CheckBox editor is expected to drive EN_CLKin1. Toggling it
                       ' must reach the device at once.
                       Dim clkin1 As CheckBox = m.pEditors.Controls.OfType(Of CheckBox).First()
                       Dim before As Boolean = clkin1.Checked
                       clkin1.Checked = Not before
                       Assert.Equal(If(before, 0UL, 1UL), m.glue.dut.ReadSetting(PrecisionClockSettingType.EN_CLKin1))
                       Dim pin As ctlComboBoxIndexByString = m.pEditors.Controls.OfType(Of ctlComboBoxIndexByString).First()
                       pin.SelectedIndex = 1
                       ' The pin editor's selected string must match what Glue reads from the
                       ' BWSEL pins.
                       Assert.Equal(pin.SelectedString, m.glue.ReadSettingPin("BWSEL", True))

                       Dim file As String = IO.Path.GetTempFileName()
                       m.SaveRegisterMap(file)
                       ' The checkbox is put back before the load, so only LoadRegisterMap can
                       ' restore the toggled value.
                       clkin1.Checked = before
                       m.LoadRegisterMap(file)
                       IO.File.Delete(file)
                       Assert.Equal(Not before, clkin1.Checked)
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub BoardIsCheckedBeforeOpeningAndWithoutABoardTheChipIsSimulated()
        UI.Run(Sub()
                   Try
                       Using m As frmMain = OpenMain("LMK04828H", True)
                           Assert.Contains("CPLD configured: True, device control: True", m.txtLog.Text)
                           m.chkOutputs.Checked = True
                           Assert.True(m.pEditors.Controls.OfType(Of LEDControl).Last().LEDIsOn)
                           ' The status registers are logged as dash-separated hex bytes.
                           m.btnStatus.PerformClick()
                           Assert.Contains("Status registers: 01-00-00-1F-02", m.txtLog.Text)
                           ' Open is clicked again with another board type, which logs the
                           ' mismatch and leaves no editors.
                           Environment.SetEnvironmentVariable("SIUSBXP_EVB_TYPE", "1")
                           m.btnOpen.PerformClick()
                           Assert.Contains("EVBTypeDoesNotMatchUserChipType", m.txtLog.Text)
                           Assert.Empty(m.pEditors.Controls)
                       End Using
                       ' With no device, a new window starts with the board checkbox unchecked.
                       Environment.SetEnvironmentVariable("SIUSBXP_NUM_DEVICES", "0")
                       Using m As New frmMain
                           Assert.False(m.chkConnect.Checked)
                       End Using
                   Finally
                       ' Setting a variable to Nothing removes it, so later tests start without
                       ' these overrides.
                       Environment.SetEnvironmentVariable("SIUSBXP_NUM_DEVICES", Nothing)
                       Environment.SetEnvironmentVariable("SIUSBXP_EVB_TYPE", Nothing)
                   End Try
               End Sub)
    End Sub

    <Fact> Public Sub ExactPlanOfARegisterChipRefusesAnOutputOutOfRangeAndIsReadBackFromTheDevice()
        UI.Run(Sub()
                   Using m As frmMain = OpenMain("LMK04828H", True)
                       Dim u As UI = Plan(m,
                           Sub(d) UI.SetFrequencies(d, 19.44D, 2000D),
                           Sub(d) UI.Click(d, "btnNextConfiguration"),
                           Sub(d)
                               Assert.True(UI.Find(Of Panel)(d, "pConfiguration").Visible)
                               UI.SetFrequencies(d, 19.44D, 155.52D)
                               UI.Click(d, "btnNextConfiguration")
                           End Sub,
                           Sub(d) UI.Click(d, "btnNextInputs"),
                           Sub(d) UI.Click(d, "btnNextOutputs"),
                           Sub(d)
                               Assert.StartsWith("Part Number: ", UI.Find(Of Label)(d, "lblPartNumber").Text)
                               UI.Click(d, "btnOk")
                           End Sub)
                       ' The whole run must produce exactly one message box, the one for the
                       ' refused 2000 MHz.
                       Assert.StartsWith("Output Clock Error", u.Messages.Single())
                       Assert.True(m.glue.Connected)
                       Assert.Equal(155520000L, m.glue.planAnswer.fout1)
                       Assert.Contains("Available Loop Bandwidths", m.txtLog.Text)
                   End Using
               End Sub)
    End Sub
    <Fact> Public Sub InexactPlanListsPlansSavesThemAndTakesOtherDividers()
        UI.Run(Sub()
                   Using m As frmMain = OpenMain("LMK04828H", False)
                       Dim nc1 As Integer
                       Dim u As UI = Plan(m,
                           Sub(d)
                               UI.Find(Of NumericUpDown)(d, "nudCountInput").Value = 2
                               UI.Find(Of NumericUpDown)(d, "nudCountOutput").Value = 2
                               UI.SetFrequencies(d, 19.44D, 155.520001D)
                               UI.Click(d, "btnNextConfiguration")
                           End Sub,
                           Sub(d) UI.Click(d, "btnNextInputs"),
                           Sub(d) UI.Click(d, "btnNextOutputs"),
                           Sub(d) UI.Click(d, "btnNextSearch"),
                           Sub(d) UI.Click(d, "btnSave"),
                           Sub(d) UI.Click(d, "btnNextPlans"),
                           Sub(d) UI.Click(d, "btnNextN3"),
                           Sub(d)
                               ' 2^20 for NC2_LS is refused. The single Output Clocks Error
                               ' message checked afterwards comes from this step, and the dialog
                               ' stays on the NCLS panel.
                               UI.Find(Of ctlNCLSWithMath)(d, "CtlNC2LS").LowSpeedDivider = 1048576
                               UI.Click(d, "btnNextNCLS")
                           End Sub,
                           Sub(d)
                               Assert.True(UI.Find(Of Panel)(d, "pNCLS").Visible)
                               nc1 = UI.Find(Of ctlNCLSWithMath)(d, "CtlNC1LS").LowSpeedDivider
                               ' NC2_LS = 2 * NC1_LS is accepted, and the plan written to Glue
                               ' keeps it.
                               UI.Find(Of ctlNCLSWithMath)(d, "CtlNC2LS").LowSpeedDivider = nc1 * 2
                               UI.Click(d, "btnNextNCLS")
                           End Sub,
                           Sub(d)
                               Assert.Contains("Inexact Mode Details", Answer(d))
                               UI.Click(d, "btnOk")
                           End Sub)
                       Assert.StartsWith("Output Clocks Error", u.Messages.Single())
                       ' The CSV saved at the btnSave step holds a header and at least one plan.
                       Dim csv() As String = IO.File.ReadAllLines(u.SaveAs)
                       IO.File.Delete(u.SaveAs)
                       Assert.True(csv.Length > 1)
                       Assert.Equal(m.glue.planAnswer.NC1_LS * 2, m.glue.planAnswer.NC2_LS)
                       Assert.Contains("Error between Actual and Desired CKOUT1 Frequency", m.txtLog.Text)
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub FrameSyncPlanSetsTheInputRatesAndIsReadBackWithFrameSync()
        UI.Run(Sub()
                   Using m As frmMain = OpenMain("LMK04828H", False)
                       Dim fin3 As Long
                       Plan(m,
                           Sub(d)
                               UI.Find(Of CheckBox)(d, "cbxEnableFSYNC").Checked = True
                               UI.SetFrequencies(d, 19.44D, 155.52D)
                               UI.Click(d, "btnNextConfiguration")
                           End Sub,
                           Sub(d) UI.Click(d, "btnNextInputs"),
                           Sub(d) UI.Click(d, "btnNextOutputs"),
                           Sub(d)
                               ' The rate of input 3 is changed and its resulting frequency is
                               ' kept. The dialog then goes back a page.
                               UI.Find(Of ComboBox)(UI.Find(Of ctlCkinWithRateAndFsout)(d, "ckinrate3"), "cbxCkinrate").SelectedIndex = 3
                               fin3 = UI.Find(Of ctlCkinWithRateAndFsout)(d, "ckinrate3").CalculatedInputFrequency
                               UI.Click(d, "btnBackCkinrate")
                           End Sub,
                           Sub(d) UI.Click(d, "btnNextOutputs"),
                           Sub(d)
                               ' the rate chosen before going back still counts
                               Assert.Equal(fin3, UI.Find(Of ctlCkinWithRateAndFsout)(d, "ckinrate3").CalculatedInputFrequency)
                               UI.Click(d, "btnNextCkinrate")
                           End Sub,
                           Sub(d)
                               Assert.Contains("CK_CONFIG = 1", Answer(d))
                               UI.Click(d, "btnOk")
                           End Sub)
                       Assert.True(m.glue.useFsync)
                       ' After the plan, the only ctlComboBox editor is expected at index 1.
                       Assert.Equal(1, m.pEditors.Controls.OfType(Of ctlComboBox).Single().SelectedIndex)
                       Assert.True(m.glue.IsFsyncEnabled)
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub FreeRunPlanRefusesACrystalOutOfItsBands()
        UI.Run(Sub()
                   Using m As frmMain = OpenMain("LMK04828H", False)
                       m.chkFreeRun.Checked = True
                       Dim u As UI = Plan(m,
                           Sub(d)
                               UI.SetFrequencies(d, 19.44D, 155.52D)
                               ' 50 MHz is refused. The next step retries with 40 MHz, which lies
                               ' in the 37 to 41 MHz band.
                               UI.Find(Of NumericUpDown)(d, "nudXAXBFreq").Value = 50D
                               UI.Click(d, "btnNextConfiguration")
                           End Sub,
                           Sub(d)
                               UI.Find(Of NumericUpDown)(d, "nudXAXBFreq").Value = 40D
                               UI.Click(d, "btnNextConfiguration")
                           End Sub,
                           Sub(d) UI.Click(d, "btnNextSearch"),
                           Sub(d) UI.Click(d, "btnNextPlans"),
                           Sub(d) UI.Click(d, "btnNextN3"),
                           Sub(d)
                               Dim nc1 As Integer = UI.Find(Of ctlNCLSWithMath)(d, "CtlNC1LS").LowSpeedDivider
                               ' Every other output is given NC1's divider.
                               For Each n As String In {"CtlNC2LS", "CtlNC3LS", "CtlNC4LS", "CtlNC5LS"}
                                   UI.Find(Of ctlNCLSWithMath)(d, n).LowSpeedDivider = nc1
                               Next
                               UI.Click(d, "btnNextNCLS")
                           End Sub,
                           Sub(d)
                               Assert.Contains("Free Run Mode Details", Answer(d))
                               UI.Click(d, "btnOk")
                           End Sub)
                       Assert.StartsWith("XA-XB frequency is out of range", u.Messages.Single())
                       Assert.Equal(40000000L, m.glue.planAnswer.xaxbFreq)
                       Assert.True(m.pEditors.Controls.OfType(Of LEDControl).First().LEDIsOn)
                       Assert.Contains("Free Run Mode Enabled", m.txtLog.Text)
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub PinPlanIsChosenFromTheTableAndSetOnThePins()
        UI.Run(Sub()
                   Using m As frmMain = OpenMain("LMK04826", True)
                       Assert.True(m.glue.Connected)
                       Dim fout As Long
                       Plan(m,
                           Sub(d)
                               ' SONET is chosen and the dialog advances two pages. It then goes
                               ' back to choose Datacom, and the label must show the later choice.
                               UI.Find(Of RadioButton)(d, "rbSonet").Checked = True
                               UI.Click(d, "btnNextConfig")
                           End Sub,
                           Sub(d) UI.Click(d, "btnNextIn"),
                           Sub(d) UI.Click(d, "btnBackOut"),
                           Sub(d) UI.Click(d, "btnBackIn"),
                           Sub(d)
                               UI.Find(Of RadioButton)(d, "rbDatacom").Checked = True
                               UI.Click(d, "btnNextConfig")
                           End Sub,
                           Sub(d) UI.Click(d, "btnNextIn"),
                           Sub(d)
                               Assert.Contains("Frequency Type = Datacom", UI.Find(Of Label)(d, "lblCurrentOptions").Text)
                               ' OK stays disabled until the output page.
                               Assert.False(UI.Find(Of Button)(d, "btnOk").Enabled)
                               UI.Click(d, "btnNextOut")
                           End Sub,
                           Sub(d)
                               Assert.Contains("CKOUT3 and CKOUT4", Answer(d))
                               ' fout is taken from the dialog's answer and must reach Glue
                               ' unchanged.
                               fout = CType(d, frmFrequencyPlannerPin).PlanAnswer.fout
                               UI.Click(d, "btnOk")
                           End Sub)
                       Assert.Equal(fout, m.glue.planAnswerPin.fout)
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub Si5316PlanRefusesAnInputBetweenTheBandsAndIsSetOnTheBoard()
        UI.Run(Sub()
                   ' The board type is set before OpenMain, and Connected is asserted right after.
                   Environment.SetEnvironmentVariable("SIUSBXP_EVB_TYPE", "3")
                   Using m As frmMain = OpenMain("LMK01000", True)
                       Assert.True(m.glue.Connected)
                       Plan(m,
                           Sub(d)
                               ' 25 MHz gets no plan: the next page keeps OK disabled, and the
                               ' test goes back to enter 155.52 MHz.
                               UI.Find(Of NumericUpDown)(d, "nudFin").Value = 25D
                               UI.Click(d, "btnNext1")
                           End Sub,
                           Sub(d)
                               Assert.False(UI.Find(Of Button)(d, "btnOk").Enabled)
                               UI.Click(d, "btnBack2")
                               UI.Find(Of NumericUpDown)(d, "nudFin").Value = 155.52D
                               UI.Click(d, "btnNext1")
                           End Sub,
                           Sub(d) UI.Click(d, "btnOk"))
                       Assert.Equal(155520000L, m.glue.planAnswerSi5316.fin)
                   End Using
                   Environment.SetEnvironmentVariable("SIUSBXP_EVB_TYPE", Nothing)
               End Sub)
    End Sub
End Class
