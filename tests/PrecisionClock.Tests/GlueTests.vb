''' <summary>
''' Each job of the device layer as the program joins it: Glue creates PrecisionClk, PrecisionClkPin
''' and the board classes; the board is the SiUSBXp stand-in (a fresh board for each test), or none
''' in simulation.
''' </summary>
Public Class GlueTests
    ''' <summary>
    ''' Shared, so each test instance gets a new serial, for example EVB00001 and then EVB00002.
    ''' </summary>
    Private Shared boardCount As Integer
    ''' <summary>
    ''' Serial of this test's board. The Chip and Cpld helpers open the board by it.
    ''' </summary>
    Private serial As String
    ''' <summary>
    ''' Per instance, so every test starts with no reported errors.
    ''' </summary>
    Private errors As New List(Of String)

    ''' <summary>A fresh board of the given type (EEPROM code) with a serial number of its own.</summary>
    Private Function NewBoard(ByVal chip As ChipTypeOption, ByVal evbType As EEPROM.EVBType) As Glue
        boardCount += 1
        serial = "EVB" & boardCount.ToString("00000")
        ' The variables are set before Glue is constructed. ReportsNoBoardAttached later sets the
        ' device count to 0.
        Environment.SetEnvironmentVariable("SIUSBXP_NUM_DEVICES", "1")
        Environment.SetEnvironmentVariable("SIUSBXP_SERIAL", serial)
        Environment.SetEnvironmentVariable("SIUSBXP_EVB_TYPE", CInt(evbType).ToString)
        Dim g As New Glue
        ' Each report is stored as the message plus the exception text, so tests can count them.
        AddHandler g.CreatedErrorMsg, Sub(msg, ex) errors.Add(msg & " " & ex.Message)
        g.SetChipType(chip)
        g.allowUpdate = True
        Return g
    End Function

    ''' <summary>A register of the clock chip on the board.</summary>
    Private Function Chip(ByVal address As Byte) As Byte
        ' Opens a separate low-level connection by serial, selects the address and then reads it,
        ' so the value comes from the board, not from Glue's state.
        Dim dev As New PrecisionClkLowLevel
        dev.Open(serial)
        dev.SetAddress(address)
        Chip = dev.Read()
        dev.Close()
    End Function

    ''' <summary>A register of the board's CPLD.</summary>
    Private Function Cpld(ByVal address As Byte) As Byte
        Dim dev As New PrecisionClkLowLevel
        dev.Open(serial)
        ' CPLD registers are read with ReadReg in a single call, with no separate address step.
        Cpld = dev.ReadReg(address)
        dev.Close()
    End Function

    <Fact>
    Public Sub OpensAndChecksTheBoard()
        Dim g As Glue = NewBoard(ChipTypeOption.LMK04828H, EEPROM.EVBType.X7A_LVPECL)
        Assert.Equal(Glue.EVBStatusType.EverythingIsFine, g.CheckEVBConnectivity(serial))
        Assert.Equal(serial, SerialNumberDevice.ReadSerialNumberDevice(serial, 2))
        ' The first argument chooses the board. WritesAllSettingsMadeInSimulationToTheBoard passes
        ' False and stays unconnected.
        g.Open(True, True)
        Assert.True(g.Connected And g.DeviceHasRegisters And g.IsNarrowband)
        Assert.True(g.ConfigureCPLD())
        ' Only the masked bits are checked.
        Assert.Equal(&HC0, Cpld(2) And &HC0)
        Assert.Equal(&H10, Cpld(4) And &H10)
        ' the reset map reached the chip, so it answers with more than zeros
        Assert.Equal(&H2D, Chip(6))
        Assert.True(g.CheckDeviceControl())
        ' These same bytes appear in the main window's status log as 01-00-00-1F-02.
        Assert.Equal(New Byte() {&H1, &H0, &H0, &H1F, &H2}, g.ReadStatusRegisters())

        g.ResetDeviceViaPin()
        Assert.Equal(1, Cpld(0) And 1)
        g.WritePinAndRegDefaults()
        Assert.Equal(&H92, Chip(4))
        Assert.Equal(&HA8, Chip(12))
        Assert.Equal(&HC0, Cpld(2))
        g.SetCSOutputEnableBits(True)
        Assert.True(g.IsAutoselSetToManual)
        Assert.Equal(&H7, Cpld(0))
        ' No step of the whole sequence may raise CreatedErrorMsg.
        Assert.Empty(errors)
    End Sub

    <Theory>
    <InlineData(EEPROM.EVBType.X7A_PLL, Glue.EVBStatusType.EVBTypeDoesNotMatchUserChipType)>
    <InlineData(CType(255, EEPROM.EVBType), Glue.EVBStatusType.EVBInfoNotAvailable)>
    Public Sub RefusesABoardOfAnotherOrNoType(ByVal evbType As EEPROM.EVBType, ByVal status As Glue.EVBStatusType)
        Dim g As Glue = NewBoard(ChipTypeOption.LMK04828H, evbType)
        Assert.Equal(status, g.CheckEVBConnectivity(serial))
        ' A mismatched board still records its real type, but an undefined code of 255 is stored
        ' as not_available.
        Assert.Equal(If(evbType = EEPROM.EVBType.X7A_PLL, evbType, EEPROM.EVBType.not_available), g.CurrentEVBType)
    End Sub

    <Fact>
    Public Sub ReportsNoBoardAttached()
        Dim g As Glue = NewBoard(ChipTypeOption.LMK04828H, EEPROM.EVBType.X7A_LVPECL)
        ' The count is set after Glue was created, so only the later calls see no board. The
        ' Finally block restores it to 1.
        Environment.SetEnvironmentVariable("SIUSBXP_NUM_DEVICES", "0")
        Try
            Assert.Equal(Glue.EVBStatusType.CannotCommunicateWithEVB, g.CheckEVBConnectivity(serial))
            Assert.Throws(Of CommunicationException)(Sub() SerialNumberDevice.ReadSerialNumberDevice(serial, 2))
            Assert.False(g.ConfigureCPLD())
            ' The failing calls above must raise exactly two error events between them.
            Assert.Equal(2, errors.Count)
        Finally
            Environment.SetEnvironmentVariable("SIUSBXP_NUM_DEVICES", "1")
        End Try
    End Sub

    <Fact>
    Public Sub ReadsAndWritesSettingsAndPinsOnTheBoard()
        Dim g As Glue = NewBoard(ChipTypeOption.LMK04828H, EEPROM.EVBType.X7A_LVPECL)
        g.CheckEVBConnectivity(serial)
        g.Open(True, True)
        g.WriteSetting(PrecisionClockSettingType.BWSEL_REG, 7, True)
        ' The expected &H72 has 7 in its high nibble. 16 is refused below, which fits a four-bit
        ' field.
        Assert.Equal(&H72, Chip(2))
        g.WriteSetting(PrecisionClockSettingType.NC2_LS, &H12345, True)
        ' &H12345 is spread over registers 34 to 36 with the most significant byte first: 01, 23,
        ' 45.
        Assert.Equal(New Byte() {&H1, &H23, &H45}, New Byte() {Chip(34), Chip(35), Chip(36)})
        Assert.Equal(&H12345, g.ReadSetting(PrecisionClockSettingType.NC2_LS, True))
        g.WriteSettingPin("FRQTBL", "H", True)
        g.WriteSettingPin("FRQSEL", "LMHL", True)
        Assert.Equal(New Byte() {&H1C, &H30}, New Byte() {Cpld(1), Cpld(2)})
        ' FRQSEL reads back as the same four letters that were written.
        Assert.Equal("LMHL", g.ReadSettingPin("FRQSEL", True))

        ' too large for the setting, an unknown pin option: thrown, or reported
        Assert.Throws(Of DUTException)(Sub() g.WriteSetting(PrecisionClockSettingType.BWSEL_REG, 16, True))
        ' With False the bad pin option is reported through CreatedErrorMsg instead of being
        ' thrown, which gives the single error counted next.
        g.WriteSettingPin("FRQTBL", "X", False)
        Assert.Single(errors)
        ' The refused value 16 left register 2 unchanged.
        Assert.Equal(&H72, Chip(2))
    End Sub

    <Theory>
    <InlineData(ChipTypeOption.LMK04828H, EEPROM.EVBType.X7A_LVPECL)>
    <InlineData(ChipTypeOption.LMK04834, EEPROM.EVBType.X1A_PLL_EXTENDED)>
    Public Sub WritesAllSettingsMadeInSimulationToTheBoard(ByVal chipType As ChipTypeOption, ByVal evbType As EEPROM.EVBType)
        Dim g As Glue = NewBoard(chipType, evbType)
        g.CheckEVBConnectivity(serial)
        ' Without a board, writes are kept in Glue. The chip register stays 0 while ReadSetting
        ' already returns 5.
        g.Open(False, True)
        Assert.False(g.Connected)
        g.WriteSetting(PrecisionClockSettingType.N1_HS, 5, True)
        g.WriteSettingPin("BWSEL", "HM", True)
        Assert.Equal(0, Chip(25))
        Assert.Equal(5, g.ReadSetting(PrecisionClockSettingType.N1_HS, True))

        g.Connected = True
        ' Once Connected is True, WriteAllSettings pushes every kept register and pin setting to
        ' the board.
        g.WriteAllSettings()
        Assert.Equal(&HA0, Chip(25))
        Assert.Equal(&HD, Cpld(2))
        Assert.Equal(&H1, Cpld(0))
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub WritesAndReadsBackARegisterChipPlan(ByVal useFsync As Boolean)
        Dim g As Glue = NewBoard(ChipTypeOption.LMK04828H, EEPROM.EVBType.X7A_LVPECL)
        g.CheckEVBConnectivity(serial)
        g.Open(True, True)
        Dim inputs As New RatioList(False)
        Dim outputs As New RatioList(True)
        outputs.SetRatio(2, New Ratio(1, 2))
        outputs.SetRatio(5, New Ratio(1, 4))
        Dim plans As FrequencyPlanListM = New FrequencyPlanMultiple().FindDividers(19440000, 8, 1, True, useFsync, inputs, outputs)
        plans.Sortf3Ascending()
        Dim plan As FrequencyPlanValuesM = plans.Item(0)
        ' N33 is changed by hand, so that reading it back proves it came from the device.
        If useFsync Then plan.N33 = 3
        g.planAnswer = plan
        g.planAnswerBW = New LoopBandwidth(ChipTypeOption.LMK04828H).CalculateBandwidths(plan)
        ' The counts are set before SetFreqPlanInDevice, together with the plan and its
        ' bandwidths.
        g.inputCount = 2
        g.outputCount = 5
        g.SetFreqPlanInDevice()
        ' Bit 7 of chip register 0 follows useFsync.
        Assert.Equal(If(useFsync, &H80, 0), Chip(0) And &H80)

        ' The plan is cleared, so every value checked next must come from the device.
        g.planAnswer = Nothing
        ' Only CKIN1 is passed in, and the other frequencies follow from the dividers read back.
        ' fin2 is 19.44 MHz because input 2 kept 1 / 1.
        Dim report As String = g.GetFreqPlanFromDevice(19440000)
        Dim back As FrequencyPlanValuesM = g.planAnswer
        Assert.Equal(useFsync, back.useFSYNC)
        Assert.Equal(New Long() {plan.N1_HS, plan.NC1_LS, plan.NC2_LS, plan.NC5_LS, plan.N2_HS, plan.N2_LS, plan.N31, plan.N32, plan.N33}, _
            New Long() {back.N1_HS, back.NC1_LS, back.NC2_LS, back.NC5_LS, back.N2_HS, back.N2_LS, back.N31, back.N32, back.N33})
        ' CKOUT2 is half of 155.52 MHz. CKOUT5 is expected as 38.88 MHz without frame sync and
        ' 19.44 MHz with it.
        Assert.Equal(New Long() {155520000, 77760000, 19440000, If(useFsync, 19440000, 38880000), plan.fosc}, New Long() {back.fout1, back.fout2, back.fin2, back.fout5, back.fosc})
        Assert.Equal("1 / 4", back.outputRatios.GetRatio(5).ToString)
        Assert.Contains("CKOUT1 to CKIN1: 8 / 1", report)
        ' The written BWSEL_REG is the k of the last bandwidth item, the narrowest one.
        Assert.Contains("BWSEL_REG = " & g.planAnswerBW.GetkItem(g.planAnswerBW.Count - 1), report)
        Assert.Equal(CULng(g.planAnswerBW.GetkItem(g.planAnswerBW.Count - 1)), g.dut.ReadSetting(PrecisionClockSettingType.BWSEL_REG))
    End Sub

    <Fact>
    Public Sub WritesAndReadsBackAPinChipPlan()
        Dim g As Glue = NewBoard(ChipTypeOption.LMK04826, EEPROM.EVBType.X1A_PLL_SPACE)
        Assert.Equal(Glue.EVBStatusType.EverythingIsFine, g.CheckEVBConnectivity(serial))
        g.Open(True, True)
        Assert.False(g.DeviceHasRegisters)
        Assert.True(g.CheckDeviceControl())
        ' The fourth narrowband SONET entry at 19.44 MHz from the frame-sync list.
        Dim plan As FrequencyPlanValuesPin = New FrequencyPlanPin(True).GetEntries(FrequencyPlanPin.FrequencyTypeOption.SONET, 19440000, True)(3)
        g.planAnswerPin = plan
        g.planAnswerBW = New LoopBandwidth(ChipTypeOption.LMK04826).CalculateBandwidths(plan)
        g.SetFreqPlanInDevice()
        Assert.Equal(&H8, Cpld(0) And &H8)

        g.planAnswerPin = Nothing
        ' A pin chip's plan is rebuilt from its pins, so no input frequency is passed.
        g.GetFreqPlanFromDevice(0)
        Assert.True(g.IsFsyncEnabled)
        Assert.Equal(New Object() {plan.FRQTBL, plan.FRQSEL, plan.fin, plan.fout, True}, _
            New Object() {g.planAnswerPin.FRQTBL, g.planAnswerPin.FRQSEL, g.planAnswerPin.fin, g.planAnswerPin.fout, g.useFsync})
        ' The BWSEL pins hold the narrowest bandwidth's setting.
        Assert.Equal(g.planAnswerBW.GetBwselPinItem(g.planAnswerBW.Count - 1), g.ReadSettingPin("BWSEL", True))
    End Sub

    <Fact>
    Public Sub WritesAndReadsBackASi5316PlanInSimulation()
        Dim g As Glue = NewBoard(ChipTypeOption.LMK01000, EEPROM.EVBType.X4A_BGA)
        g.Open(False, True)
        Dim plan As FrequencyPlanValuesSi5316 = New FrequencyPlanSi5316().FindSolution(160000000)
        g.planAnswerSi5316 = plan
        g.planAnswerBW = New LoopBandwidth(ChipTypeOption.LMK01000).CalculateBandwidths(plan)
        g.SetFreqPlanInDevice()
        ' All four FRQSEL pins are read back. The plan's two-letter ML is expected as the last
        ' two.
        Assert.Equal("LLML", g.ReadSettingPin("FRQSEL", True))

        Dim report As String = g.GetFreqPlanFromDevice(0)
        Assert.Equal(New Object() {160000000L, "ML", plan.NC1_LS}, New Object() {g.planAnswerSi5316.fin, g.planAnswerSi5316.FRQSEL, g.planAnswerSi5316.NC1_LS})
        Assert.Contains("FRQSEL[1:0]: ML", report)

        ' pins that select no band
        g.WriteSettingPin("FRQSEL", "LLHH", True)
        ' Pins that select no band make the read-back throw DUTException.
        Assert.Throws(Of DUTException)(Sub() g.GetFreqPlanFromDevice(0))
    End Sub
End Class
