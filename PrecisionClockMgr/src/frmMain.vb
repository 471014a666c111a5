Imports PrecisionClock
Imports MCUInterface

''' <summary>
''' The main window. It owns a Glue: the chip is chosen and opened on the evaluation board (by the
''' serial number of an attached board) or in simulation, the settings and pins that Glue names (and
''' the frame-sync and free-run settings) are edited through Glue.LoadControl/LoadControlPin and
''' WriteSetting/WriteSettingPin, and the frequency planner of the chip is opened, its plan copied
''' into Glue, written to the device and read back.
''' </summary>
Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' WithEvents is what lets the glue_* handlers below bind with Handles; this single instance
    ''' keeps the chosen chip, the plan fields and the device across every button.
    ''' </summary>
    Public WithEvents glue As New Glue

    ' The chips that Glue opens, the register settings and the pins that it names.
    Private Shared ReadOnly chips() As String = {"LMK04828H", "LMK04832B", "LMK04828B", "LMK04828", "LMK04816", _
        "LMK04834", "LMK04832", "LMK01000", "LMK01801", "LMK01802", "LMK04820", "LMK04826"}
    ''' <summary>
    ''' Each entry becomes a CheckBox editor on register chips, in this order, writing 1 when
    ''' checked and 0 when cleared.
    ''' </summary>
    Private Shared ReadOnly checkSettings() As PrecisionClockSettingType = { _
        PrecisionClockSettingType.EN_CLKin1, PrecisionClockSettingType.EN_CLKin2, PrecisionClockSettingType.EN_CLKin3, _
        PrecisionClockSettingType.EN_CLKout1, PrecisionClockSettingType.EN_CLKout2, PrecisionClockSettingType.EN_CLKout3, _
        PrecisionClockSettingType.EN_CLKout10, PrecisionClockSettingType.EN_CLKout12, _
        PrecisionClockSettingType.OSCin_BUFEN, PrecisionClockSettingType.X2_EN}
    ''' <summary>
    ''' Pins edited as LEDControl lamps, written as "1" when on and "0" when off; listPins below are
    ''' edited by string through ctlComboBoxIndexByString.
    ''' </summary>
    Private Shared ReadOnly ledPins() As String = {"RSTb", "cs0_output_enable", "cs1_output_enable"}
    Private Shared ReadOnly listPins() As String = {"BWSEL", "FRQSEL", "FRQTBL"}

    Public cbxChip As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 110}
    Public chkConnect As New CheckBox With {.Text = "Board", .AutoSize = True}
    Public cbxSerial As New ComboBox With {.Width = 110}
    Public WithEvents btnOpen As New Button With {.Text = "Open"}
    Public WithEvents btnReadBack As New Button With {.Text = "Read back", .AutoSize = True}
    Public WithEvents btnWriteAll As New Button With {.Text = "Write all", .AutoSize = True}
    Public WithEvents btnReset As New Button With {.Text = "Reset via pin", .AutoSize = True}
    Public WithEvents btnStatus As New Button With {.Text = "Status registers", .AutoSize = True}
    Public WithEvents chkOutputs As New CheckBox With {.Text = "Outputs (CS) enabled", .AutoSize = True}
    Public WithEvents btnPlan As New Button With {.Text = "Frequency plan", .AutoSize = True}
    Public chkFreeRun As New CheckBox With {.Text = "Free run", .AutoSize = True}
    Public WithEvents btnSaveMap As New Button With {.Text = "Save register map", .AutoSize = True}
    Public WithEvents btnLoadMap As New Button With {.Text = "Load register map", .AutoSize = True}
    ''' <summary>
    ''' Holds the editors of the currently opened chip; it is emptied at the start of every Open.
    ''' </summary>
    Public pEditors As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 190, .AutoScroll = True}
    Public txtLog As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, _
        .ScrollBars = ScrollBars.Both, .WordWrap = False, .Font = New Font(FontFamily.GenericMonospace, 8)}
    Private tips As New ToolTip
    ''' <summary>
    ''' Maps each setting to its editor so glue_UpdatedSetting can find it; settings without an
    ''' editor are only logged. pinEditors does the same for pins by name.
    ''' </summary>
    Private settingEditors As New Dictionary(Of PrecisionClockSettingType, Control)
    Private pinEditors As New Dictionary(Of String, Control)

    Public Sub New()
        Text = "PrecisionClockMgr"
        Size = New Size(820, 720)
        Dim top As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 64}
        top.Controls.AddRange(New Control() {New Label With {.Text = "Chip", .AutoSize = True}, cbxChip, chkConnect, _
            cbxSerial, btnOpen, btnReadBack, btnWriteAll, btnReset, btnStatus, chkOutputs, btnPlan, chkFreeRun, btnSaveMap, btnLoadMap})
        ' The Fill control is added first on purpose: WinForms docks from the end of the
        ' collection, so top takes the top edge, pEditors goes below it, and txtLog fills the
        ' remaining space.
        Controls.AddRange(New Control() {txtLog, pEditors, top})
        cbxChip.Items.AddRange(chips)
        ' A chip is always selected, so btnOpen never parses an empty name.
        cbxChip.SelectedIndex = 0
        ' The serial numbers of the attached boards (none: Nothing); without a board the chip is simulated.
        Dim boards() As String = F32xMCUCommunication.GetConnectedUSBXpressControllers()
        If boards IsNot Nothing Then cbxSerial.Items.AddRange(boards)
        If cbxSerial.Items.Count > 0 Then cbxSerial.SelectedIndex = 0
        ' Board mode is preselected only when at least one board answered; otherwise Open runs in
        ' simulation.
        chkConnect.Checked = cbxSerial.Items.Count > 0
    End Sub

    Public Sub Log(ByVal text As String)
        ' Line endings are normalised: CRLF first becomes LF, then every LF becomes CRLF. So
        ' "a\nb\r\nc" is shown as "a\r\nb\r\nc\r\n", and lines break in the TextBox whichever
        ' ending the caller used.
        txtLog.AppendText(text.Replace(vbCr & vbLf, vbLf).Replace(vbLf, vbCrLf) & vbCrLf)
    End Sub

    ' Job 1: choose, check the board and open; then the editors are built and read back.
    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpen.Click
        ' The editors are dropped before anything can fail, so a failed open leaves an empty
        ' editor panel rather than editors of the old chip.
        pEditors.Controls.Clear()
        settingEditors.Clear()
        pinEditors.Clear()
        Dim previousChip As ChipTypeOption = glue.CurrentChipType
        Try
            ' The combo text must match a ChipTypeOption member name exactly; otherwise Enum.Parse
            ' throws and the Catch below logs it.
            glue.SetChipType(CType([Enum].Parse(GetType(ChipTypeOption), cbxChip.Text), ChipTypeOption))
            ' The glue_Updated handlers save, clear and restore this same flag around their editor
            ' changes, and LoadEditors clears it while building.
            glue.allowUpdate = True
            If chkConnect.Checked Then
                Dim status As PrecisionClockMgr.Glue.EVBStatusType = glue.CheckEVBConnectivity(cbxSerial.Text)
                Log("Board " & cbxSerial.Text & ": " & status.ToString & " (" & glue.CurrentEVBType.ToString & ")")
                ' Any status but EverythingIsFine stops the open; ConfigureCPLD and
                ' CheckDeviceControl run only on the board path after a successful check.
                If status <> PrecisionClockMgr.Glue.EVBStatusType.EverythingIsFine Then
                    ' The device of the previous chip stays open, so Glue keeps that chip.
                    glue.SetChipType(previousChip)
                    Return
                End If
                ' The first argument follows the Board checkbox: True here, False in the
                ' simulation branch.
                glue.Open(True, True)
                Log("CPLD configured: " & glue.ConfigureCPLD().ToString & ", device control: " & glue.CheckDeviceControl().ToString)
            Else
                glue.Open(False, True)
            End If
            Log("Opened " & cbxChip.Text & If(glue.Connected, " on the board", " in simulation") & _
                ", narrowband " & glue.IsNarrowband.ToString & ", frame sync " & glue.IsFsyncEnabled.ToString)
            ' Reached only after a successful Open, so the editors always belong to the opened
            ' chip.
            LoadEditors()
        Catch ex As Exception
            Log("Cannot open the device: " & ex.Message)
        End Try
    End Sub

    ' Job 2: one editor for each setting and pin, each writing through Glue.
    Private Sub LoadEditors()
        ' The flag stays False while the editors are built and loaded, and each change handler is
        ' attached only after its LoadControl call.
        glue.allowUpdate = False
        ' Only register chips get setting editors; every chip gets the pin editors.
        If glue.DeviceHasRegisters Then
            ' The number box limits BWSEL_REG to 0 through 15.
            Dim bwsel As New ctlNumberBox With {.ControlMax = 15}
            glue.LoadControl(PrecisionClockSettingType.BWSEL_REG, bwsel)
            AddHandler bwsel.ControlValueChanged, Sub() glue.WriteSetting(PrecisionClockSettingType.BWSEL_REG, CInt(bwsel.ControlValue), False)
            AddEditor(PrecisionClockSettingType.BWSEL_REG, bwsel)
            Dim ckConfig As New ctlComboBox
            glue.LoadControl(PrecisionClockSettingType.CK_CONFIG_REG, ckConfig)
            AddHandler ckConfig.Selected_Index_Changed, Sub() glue.WriteSetting(PrecisionClockSettingType.CK_CONFIG_REG, ckConfig.SelectedIndex, False)
            AddEditor(PrecisionClockSettingType.CK_CONFIG_REG, ckConfig)
            Dim freeRun As New LEDControl
            glue.LoadControl(PrecisionClockSettingType.FREE_RUN, freeRun)
            ' LEDControl toggles its state before raising LEDClicked, so LEDIsOn already holds the
            ' new state here.
            AddHandler freeRun.LEDClicked, Sub() glue.WriteSetting(PrecisionClockSettingType.FREE_RUN, If(freeRun.LEDIsOn, 1, 0), False)
            AddEditor(PrecisionClockSettingType.FREE_RUN, freeRun)
            For Each t As PrecisionClockSettingType In checkSettings
                Dim chk As New CheckBox With {.AutoSize = True}
                glue.LoadControl(t, chk, tips)
                ' Each checkbox is declared inside the loop, so each handler reads its own box and
                ' writes the setting it was built for.
                AddHandler chk.CheckedChanged, Sub() glue.WriteSetting(t, If(chk.Checked, 1, 0), False)
                AddEditor(t, chk)
            Next
        End If
        For Each p As String In ledPins
            Dim led As New LEDControl
            glue.LoadControlPin(p, led)
            AddHandler led.LEDClicked, Sub() glue.WriteSettingPin(p, If(led.LEDIsOn, "1", "0"), False)
            ' Pins are keyed by name, so they bypass AddEditor and its setting-type dictionary.
            pinEditors(p) = led
            pEditors.Controls.Add(led)
        Next
        For Each p As String In listPins
            Dim cbx As New ctlComboBoxIndexByString
            glue.LoadControlPin(p, cbx)
            AddHandler cbx.SelectedIndexChanged, Sub() glue.WriteSettingPin(p, cbx.SelectedString, False)
            pinEditors(p) = cbx
            pEditors.Controls.Add(cbx)
        Next
        ' Set back to True before ReadBack, so the handlers restore True after showing each value.
        glue.allowUpdate = True
        ReadBack()
    End Sub

    Private Sub AddEditor(ByVal t As PrecisionClockSettingType, ByVal c As Control)
        ' A second editor for the same setting would replace the first one in the dictionary,
        ' while both stay in the panel.
        settingEditors(t) = c
        pEditors.Controls.Add(c)
    End Sub

    ''' <summary>
    ''' ReadBack sets no editor itself; editors change only inside the glue_UpdatedSetting and
    ''' glue_UpdatedSettingPin handlers.
    ''' </summary>
    Private Sub ReadBack()
        For Each t As PrecisionClockSettingType In settingEditors.Keys
            glue.ReadSetting(t, False)
        Next
        For Each p As String In pinEditors.Keys
            glue.ReadSettingPin(p, False)
        Next
    End Sub

    ' Glue's events: a value read or written is shown in its editor without being written again.
    Private Sub glue_UpdatedSetting(ByVal settingType As PrecisionClockSettingType, ByVal newValue As ULong) Handles glue.UpdatedSetting
        ' Every value is logged, even one for a setting that has no editor.
        Log(settingType.ToString & " = " & newValue.ToString)
        If Not settingEditors.ContainsKey(settingType) Then Return
        ' The old value is saved and restored, not forced to True, so a value that arrives while
        ' LoadEditors has the flag cleared leaves it cleared.
        Dim wasAllowed As Boolean = glue.allowUpdate
        glue.allowUpdate = False
        Dim c As Control = settingEditors(settingType)
        ' The checks follow the four editor types that LoadEditors creates; anything else falls to
        ' the Else branch and is cast to ctlNumberBox. Any non-zero value counts as on, so 3
        ' checks a CheckBox.
        If TypeOf c Is CheckBox Then
            CType(c, CheckBox).Checked = newValue <> 0
        ElseIf TypeOf c Is LEDControl Then
            CType(c, LEDControl).LEDIsOn = newValue <> 0
        ElseIf TypeOf c Is ctlComboBox Then
            ' CInt throws an OverflowException for values above Integer.MaxValue.
            CType(c, ctlComboBox).SelectedIndex = CInt(newValue)
        Else
            CType(c, ctlNumberBox).ControlValue = CLng(newValue)
        End If
        glue.allowUpdate = wasAllowed
    End Sub

    Private Sub glue_UpdatedSettingPin(ByVal settingType As String, ByVal newValue As String) Handles glue.UpdatedSettingPin
        Log(settingType & " = " & newValue)
        If Not pinEditors.ContainsKey(settingType) Then Return
        Dim wasAllowed As Boolean = glue.allowUpdate
        glue.allowUpdate = False
        Dim c As Control = pinEditors(settingType)
        If TypeOf c Is LEDControl Then
            ' Only the exact string "1" lights the lamp; "0", "" or any other text turns it off.
            CType(c, LEDControl).LEDIsOn = newValue = "1"
        Else
            CType(c, ctlComboBoxIndexByString).SelectedString = newValue
        End If
        glue.allowUpdate = wasAllowed
    End Sub

    Private Sub glue_CreatedErrorMsg(ByVal msg As String, ByVal ex As Exception) Handles glue.CreatedErrorMsg
        Log(msg & " " & ex.Message)
    End Sub

    Private Sub glue_CreatedStatusMsg(ByVal msg As String) Handles glue.CreatedStatusMsg
        Log(msg)
    End Sub

    Private Sub btnReadBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReadBack.Click
        ReadBack()
    End Sub

    Private Sub btnWriteAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnWriteAll.Click
        Try
            glue.WriteAllSettings()
            Log("All settings written.")
        Catch ex As Exception
            Log("Cannot write the settings: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Defaults are written only after the pin reset succeeds, and ReadBack runs only if both steps
    ''' succeed; an exception in either step skips the rest.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        Try
            glue.ResetDeviceViaPin()
            glue.WritePinAndRegDefaults()
            Log("Device reset, defaults written.")
            ReadBack()
        Catch ex As Exception
            Log("Cannot reset the device: " & ex.Message)
        End Try
    End Sub

    Private Sub btnStatus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStatus.Click
        Try
            ' BitConverter.ToString writes hyphen-separated hex pairs, so bytes 1 and 171 appear
            ' as "01-AB".
            Log("Status registers: " & BitConverter.ToString(glue.ReadStatusRegisters()))
        Catch ex As Exception
            Log("Cannot read the status registers: " & ex.Message)
        End Try
    End Sub

    Private Sub chkOutputs_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkOutputs.CheckedChanged
        Try
            ' The write happens on every toggle. A failure is only logged, and the checkbox keeps
            ' its new state.
            glue.SetCSOutputEnableBits(chkOutputs.Checked)
        Catch ex As Exception
            Log("Cannot set the output enables: " & ex.Message)
        End Try
    End Sub

    ' Jobs 3 to 6: the chip's planner (a register chip's free-run planner when Free run is checked);
    ' its plan goes into Glue, into the device and is read back.
    Private Sub btnPlan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPlan.Click
        ' The branches are tested in order: LMK01000 always gets the Si5316 planner, then chips
        ' without registers get the pin planner. The free-run planner is used only when Free run
        ' is checked and the chip is narrowband, so a checked Free run on a wideband chip still
        ' gets the inexact planner.
        Dim chip As ChipTypeOption = glue.CurrentChipType
        Dim details As String = ""
        Try
            If chip = ChipTypeOption.LMK01000 Then
                Using f As New frmFrequencyPlannerSi5316
                    ' Cancelling returns before any Glue field changes or any write; Using
                    ' disposes the dialog either way.
                    If f.ShowDialog(Me) <> DialogResult.OK Then Return
                    ' This branch leaves useFsync, inputCount, outputCount and planAnswer as they
                    ' were, and details stays empty.
                    glue.planAnswerSi5316 = f.PlanAnswer
                    glue.planAnswerBW = f.LoopBandwidthAnswer
                End Using
            ElseIf Not glue.DeviceHasRegisters Then
                Using f As New frmFrequencyPlannerPin
                    f.ChipType = chip
                    If f.ShowDialog(Me) <> DialogResult.OK Then Return
                    glue.planAnswerPin = f.PlanAnswer
                    glue.planAnswerBW = f.PlanAnswerBW
                    glue.planAnswerDiv34 = f.PlanDiv34
                    glue.useFsync = f.UseFsync
                    glue.inputCount = f.CountInput
                    glue.outputCount = f.CountOutput
                End Using
            ElseIf chkFreeRun.Checked AndAlso glue.IsNarrowband Then
                Using f As New frmFrequencyPlannerFreeRun2
                    f.ChipType = chip
                    If f.ShowDialog(Me) <> DialogResult.OK Then Return
                    glue.planAnswer = f.PlanAnswer
                    glue.planAnswerBW = f.PlanAnswerBW
                    ' The free-run plan always disables frame sync, whatever an earlier plan set.
                    glue.useFsync = False
                    glue.inputCount = f.CountInput
                    glue.outputCount = f.CountOutput
                    details = f.FreeRunAnswerDetailsString
                End Using
            Else
                Using f As New frmFrequencyPlannerInexact2
                    f.ChipType = chip
                    If f.ShowDialog(Me) <> DialogResult.OK Then Return
                    glue.planAnswer = f.PlanAnswer
                    glue.planAnswerBW = f.PlanAnswerBW
                    glue.useFsync = f.UseFsync
                    glue.inputCount = f.CountInput
                    glue.outputCount = f.CountOutput
                    details = f.InexactModeDetailsString
                End Using
            End If
            ' These Glue calls run left to right and their texts are joined into one log entry
            ' before the plan is written to the device.
            Log(glue.WriteFreqPlanAnswerWithMembers() & glue.CreatePartNumberWithMembers() & vbNewLine & vbNewLine & _
                glue.CreateLoopBWAnswerWithMembers() & glue.WriteLockRangeAnswerWithMembers() & _
                glue.CreateDiv34AnswerWithMembers() & glue.WritePhaseOffsetResolutionWithMembers() & details)
            glue.SetFreqPlanInDevice()
            Log("Plan written. Read back from the device:" & vbNewLine & _
                glue.GetFreqPlanFromDevice(If(glue.planAnswer Is Nothing, 0, glue.planAnswer.fin1)))
            ' Refreshes the editors from the device after the new plan has been written.
            ReadBack()
        Catch ex As Exception
            Log("Frequency plan failed: " & ex.Message)
        End Try
    End Sub

    ' Job 7: the register map as a text file, through the base classes of Glue's devices.
    Private Sub btnSaveMap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveMap.Click
        Using d As New SaveFileDialog With {.Filter = "Register map (*.txt)|*.txt"}
            If d.ShowDialog(Me) = DialogResult.OK Then SaveRegisterMap(d.FileName)
        End Using
    End Sub

    Private Sub btnLoadMap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLoadMap.Click
        Using d As New OpenFileDialog With {.Filter = "Register map (*.txt)|*.txt"}
            If d.ShowDialog(Me) = DialogResult.OK Then LoadRegisterMap(d.FileName)
        End Using
    End Sub

    Public Sub SaveRegisterMap(ByVal fileName As String)
        Try
            ' Register chips save through dut, and chips without registers save through dutPin.
            If glue.DeviceHasRegisters Then glue.dut.WriteRegisterMapTextFile(fileName) Else glue.dutPin.WriteRegisterMapTextFile(fileName)
            Log("Register map saved to " & fileName)
        Catch ex As Exception
            Log("Cannot save the register map: " & ex.Message)
        End Try
    End Sub

    Public Sub LoadRegisterMap(ByVal fileName As String)
        ' Loading is refused for chips without registers, because only dut offers
        ' ReadRegisterMapFile.
        If Not glue.DeviceHasRegisters Then
            Log("A register map is read back for register chips only.")
            Return
        End If
        Try
            glue.dut.ReadRegisterMapFile(fileName)
            Log("Register map read from " & fileName)
            ' Refreshes the editors, since loading the file changes settings without going through
            ' them.
            ReadBack()
        Catch ex As Exception
            Log("Cannot read the register map: " & ex.Message)
        End Try
    End Sub
End Class

Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            ' My.Forms creates the default instance through frmMain's parameterless New, and that
            ' instance becomes the startup form.
            Me.MainForm = Global.PrecisionClockMgr.My.MyProject.Forms.frmMain
        End Sub
    End Class
End Namespace
