' Ties a user-chosen chip type to two device drivers, a register-based one (dut) and a pin-based
' one (dutPin), and to the frequency planner, so the rest of the program works with one object.
' The expected order is SetChipType, then CheckEVBConnectivity (which stores the board serial
' number), then Open, then the board and device checks, reads and writes. GetFreqPlanFromDevice
' reads the device back as a plan, fills the public planAnswer fields and returns a text report.
' SetFreqPlanInDevice, the part-number, lock-range and phase-offset helpers then reuse those
' stored fields. Almost every method branches on chipType: the seven types listed in Open also get
' dut opened and are treated as register-based, and the rest use dutPin only.
Imports PrecisionClockEVB
Imports MCUInterface
Imports ChipConfiguration
Imports PrecisionClock
Imports FrequencyPlanner

Public Class Glue
    ''' <summary>
    ''' Register-level driver; Open opens it, and Connected forwards to it, only for the seven
    ''' register-based chip types, but ReadSetting, WriteSetting and the LoadControl overloads call
    ''' it for any type.
    ''' </summary>
    Public dut As New PrecisionClock.PrecisionClk
    ''' <summary>
    ''' Pin-level driver; Open always opens it whatever the chip type, and the Connected getter
    ''' reports only its state.
    ''' </summary>
    Public dutPin As New PrecisionClock.PrecisionClkPin
    ''' <summary>
    ''' Register-based plan filled by GetFreqPlanFromDevice; SetFreqPlanInDevice,
    ''' CreatePartNumberWithMembers and WritePhaseOffsetResolutionWithMembers read it, so they
    ''' depend on that call having run first.
    ''' </summary>
    Public planAnswer As FrequencyPlanner.FrequencyPlanValuesM
    ''' <summary>
    ''' Loop bandwidth table for whichever plan was last computed; SetFreqPlanInDevice writes its
    ''' last entry (index Count - 1) to the device.
    ''' </summary>
    Public planAnswerBW As FrequencyPlanner.LoopBandwidthValues
    Public planAnswerPin As FrequencyPlanner.FrequencyPlanValuesPin
    ''' <summary>
    ''' Set only in the pin-only branch of GetFreqPlanFromDevice; CreateDiv34AnswerWithMembers
    ''' prints nothing while it is Nothing.
    ''' </summary>
    Public planAnswerDiv34 As FrequencyPlanner.Div34Values
    Public planAnswerSi5316 As FrequencyPlanner.FrequencyPlanValuesSi5316
    ''' <summary>
    ''' Copied from the plan's useFSYNC by GetFreqPlanFromDevice; the report writers use it to
    ''' relabel the fifth output and inputs 3 and 4.
    ''' </summary>
    Public useFsync As Boolean
    ''' <summary>
    ''' Number of inputs and outputs to show and enable; set from outside, except that
    ''' GetFreqPlanFromDevice raises inputCount to 2 when the plan uses free-run.
    ''' </summary>
    Public inputCount As Integer
    Public outputCount As Integer
    ''' <summary>
    ''' Gate for CheckEVBConnectivity, WriteSetting and WriteSettingPin: while False they return
    ''' without touching the device and raise no events.
    ''' </summary>
    Public allowUpdate As Boolean

    ''' <summary>
    ''' Chip type used by every branch in this class until SetChipType replaces it.
    ''' </summary>
    Private chipType As ChipTypeOption = ChipTypeOption.LMK04828H
    ''' <summary>
    ''' Board type read from the EEPROM by CheckEVBConnectivity; keeps its old value when that read
    ''' fails.
    ''' </summary>
    Private evbType As EEPROM.EVBType
    Private isAutoselManual As Boolean
    ''' <summary>
    ''' Set by Open: True only for the seven register-based types, and cleared on each Open before
    ''' the type check.
    ''' </summary>
    Private hasRegisters As Boolean

    ''' <summary>
    ''' Board serial number stored by CheckEVBConnectivity and passed to every driver and accessor
    ''' that is opened later.
    ''' </summary>
    Private serialNumber As String

    ''' <summary>
    ''' Result of CheckEVBConnectivity; that function can also return -1, which matches none of
    ''' these members.
    ''' </summary>
    Enum EVBStatusType
        EverythingIsFine
        EVBTypeDoesNotMatchUserChipType
        CannotCommunicateWithEVB
        EVBInfoNotAvailable
    End Enum

    ''' <summary>
    ''' Raised in place of throwing when a caller passes allowException False, and by the board and
    ''' device checks, which return False or a status instead of throwing.
    ''' </summary>
    Public Event CreatedErrorMsg(ByVal msg As String, ByVal ex As Exception)
    Public Event CreatedStatusMsg(ByVal msg As String)
    ''' <summary>
    ''' Raised after a pin value has been read or written successfully, carrying the pin name and
    ''' value as strings.
    ''' </summary>
    Public Event UpdatedSettingPin(ByVal settingType As String, ByVal newValue As String)
    ''' <summary>
    ''' Raised after a register setting has been read or written successfully, with the value
    ''' widened to ULong.
    ''' </summary>
    Public Event UpdatedSetting(ByVal settingType As PrecisionClockSettingType, ByVal newValue As ULong)

    ''' <summary>
    ''' Opens the drivers for the current chipType, so SetChipType and CheckEVBConnectivity (for
    ''' serialNumber) must come first.
    ''' </summary>
    Public Sub Open(ByVal connect As Boolean, ByVal resetInternalRegisterMap As Boolean)
        dutPin.Open(connect, chipType, serialNumber)

        hasRegisters = False

        ' Only the seven types listed here open the register driver and set hasRegisters; any
        ' other type stays pin-only, and because hasRegisters is cleared just above, reopening
        ' after switching to a pin-only type drops the flag.
        Select Case chipType
            Case ChipTypeOption.LMK04832
                dut.Open(connect, chipType, serialNumber)
                hasRegisters = True
            Case ChipTypeOption.LMK04834
                dut.Open(connect, chipType, serialNumber)
                hasRegisters = True
            Case ChipTypeOption.LMK04816
                dut.Open(connect, chipType, serialNumber)
                hasRegisters = True
            Case ChipTypeOption.LMK04828
                dut.Open(connect, chipType, serialNumber)
                hasRegisters = True
            Case ChipTypeOption.LMK04828B
                dut.Open(connect, chipType, serialNumber)
                hasRegisters = True
            Case ChipTypeOption.LMK04828H
                dut.Open(connect, chipType, serialNumber)
                hasRegisters = True
            Case ChipTypeOption.LMK04832B
                dut.Open(connect, chipType, serialNumber)
                hasRegisters = True
        End Select

        ' Loads the reset-value register map from a text resource embedded in the assembly that
        ' defines Identifier, then writes each entry through dut in file order, so every listed
        ' address gets its reset value.
        If hasRegisters And resetInternalRegisterMap Then
            Dim buf As RegisterMap
            Dim address As Integer

            ' Read in the standard RST vals from file
            buf = DUTBase.GenericReadRegisterMapTextFile( _
                New System.IO.StreamReader(System.Reflection.Assembly.GetAssembly((New Identifier()).GetType()).GetManifestResourceStream("PrecisionClockEVB.5368_reset_regMap_all_5jun.txt")))
            ' Index runs 0 to Count - 1, so an empty map writes nothing.
            For address = 0 To buf.Count - 1
                dut.WriteRegister(buf.Address(address), buf.Register(address))
            Next address
        End If
    End Sub

    ''' <summary>
    ''' Only stores the type; it takes effect on the next Open, Connected assignment or any method
    ''' that branches on chipType.
    ''' </summary>
    Public Sub SetChipType(ByVal newChipType As ChipTypeOption)
        chipType = newChipType
    End Sub

    Public ReadOnly Property IsAutoselSetToManual() As Boolean
        Get
            Return isAutoselManual
        End Get
    End Property

    Public ReadOnly Property CurrentChipType() As ChipTypeOption
        Get
            Return chipType
        End Get
    End Property

    Public ReadOnly Property DeviceHasRegisters() As Boolean
        Get
            Return hasRegisters
        End Get
    End Property

    Public ReadOnly Property CurrentEVBType() As EEPROM.EVBType
        Get
            Return evbType
        End Get
    End Property

    ''' <summary>
    ''' The getter reports only the pin driver; the setter also forwards to the register driver for
    ''' the seven register-based types and leaves dut untouched for the others.
    ''' </summary>
    Public Property Connected() As Boolean
        Get
            Return dutPin.Connected
        End Get
        Set(ByVal Value As Boolean)
            dutPin.Connected = Value
            Select Case chipType
                Case ChipTypeOption.LMK04832
                    dut.Connected = Value
                Case ChipTypeOption.LMK04834
                    dut.Connected = Value
                Case ChipTypeOption.LMK04816
                    dut.Connected = Value
                Case ChipTypeOption.LMK04828
                    dut.Connected = Value
                Case ChipTypeOption.LMK04828B
                    dut.Connected = Value
                Case ChipTypeOption.LMK04828H
                    dut.Connected = Value
                Case ChipTypeOption.LMK04832B
                    dut.Connected = Value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Register-based types answer from dut and the five pin-only types from dutPin; a type listed
    ''' in neither matches no Case, and the property then returns False, the Boolean default.
    ''' </summary>
    Public ReadOnly Property IsNarrowband() As Boolean
        Get
            Select Case chipType
                Case ChipTypeOption.LMK01000
                    Return dutPin.IsNarrowband
                Case ChipTypeOption.LMK04832
                    Return dut.IsNarrowband
                Case ChipTypeOption.LMK01801
                    Return dutPin.IsNarrowband
                Case ChipTypeOption.LMK01802
                    Return dutPin.IsNarrowband
                Case ChipTypeOption.LMK04834
                    Return dut.IsNarrowband
                Case ChipTypeOption.LMK04816
                    Return dut.IsNarrowband
                Case ChipTypeOption.LMK04828
                    Return dut.IsNarrowband
                Case ChipTypeOption.LMK04820
                    Return dutPin.IsNarrowband
                Case ChipTypeOption.LMK04826
                    Return dutPin.IsNarrowband
                Case ChipTypeOption.LMK04828B
                    Return dut.IsNarrowband
                Case ChipTypeOption.LMK04828H
                    Return dut.IsNarrowband
                Case ChipTypeOption.LMK04832B
                    Return dut.IsNarrowband
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Same routing as IsNarrowband: dut for register-based types, dutPin for pin-only ones, False
    ''' for any unlisted type.
    ''' </summary>
    Public ReadOnly Property IsFsyncEnabled() As Boolean
        Get
            Select Case chipType
                Case ChipTypeOption.LMK01000
                    Return dutPin.IsFsyncEnabled
                Case ChipTypeOption.LMK04832
                    Return dut.IsFsyncEnabled
                Case ChipTypeOption.LMK01801
                    Return dutPin.IsFsyncEnabled
                Case ChipTypeOption.LMK01802
                    Return dutPin.IsFsyncEnabled
                Case ChipTypeOption.LMK04834
                    Return dut.IsFsyncEnabled
                Case ChipTypeOption.LMK04816
                    Return dut.IsFsyncEnabled
                Case ChipTypeOption.LMK04828
                    Return dut.IsFsyncEnabled
                Case ChipTypeOption.LMK04820
                    Return dutPin.IsFsyncEnabled
                Case ChipTypeOption.LMK04826
                    Return dutPin.IsFsyncEnabled
                Case ChipTypeOption.LMK04828B
                    Return dut.IsFsyncEnabled
                Case ChipTypeOption.LMK04828H
                    Return dut.IsFsyncEnabled
                Case ChipTypeOption.LMK04832B
                    Return dut.IsFsyncEnabled
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Runs the board checks in a fixed order: serial-number read, EEPROM read of the board type,
    ''' an availability check, then a table of which chip types each board type accepts. The first
    ''' failure returns at once with its status, so later tests do not run.
    ''' </summary>
    Public Function CheckEVBConnectivity(ByVal SN As String) As EVBStatusType
        Dim evbIsCorrect As Boolean

        ' Check to see if the update was triggered by event
        If allowUpdate = False Then
            Return CType(-1, EVBStatusType)
        End If

        ' Stored before any test, so a later Open, ConfigureCPLD or CheckDeviceControl uses this
        ' number even if the tests below fail.
        serialNumber = SN

        ' Check if the EVB is in communicatable state
        evbIsCorrect = False

        ' A failing serial-number read raises the error event and returns CannotCommunicateWithEVB
        ' before the EEPROM is touched.
        Try
            'serial number read test
            SerialNumberDevice.ReadSerialNumberDevice(serialNumber, 2)
        Catch ex As Exception
            RaiseEvent CreatedErrorMsg("Cannot verify the connection with the EVB.", _
                ex)
            Return EVBStatusType.CannotCommunicateWithEVB
        End Try 'serial number read test

        'EEPROM read test (test1)
        Try
            ' A successful read overwrites evbType, which CurrentEVBType exposes; when the read
            ' fails, evbType keeps its previous value.
            Dim eepromDevice As New EEPROM(serialNumber, 0)
            evbType = eepromDevice.ReadEVBVersion
        Catch ex As Exception
            RaiseEvent CreatedErrorMsg("Cannot connect with the EEPROM.", _
            ex)
            Return EVBStatusType.CannotCommunicateWithEVB
        End Try

        'Check the content of the EVB through the EEPROM (test2)
        If evbType = EEPROM.EVBType.not_available Then
            Return EVBStatusType.EVBInfoNotAvailable
        End If

        'Check if the EVB model and the user-defined chip are consistent each other
        If evbType = EEPROM.EVBType.X7A_PLL Then  'X7A_PLL
            evbIsCorrect = ( _
                chipType = ChipTypeOption.LMK01000 _
                Or chipType = ChipTypeOption.LMK01801 _
                Or chipType = ChipTypeOption.LMK01802 _
                Or chipType = ChipTypeOption.LMK04816 _
                Or chipType = ChipTypeOption.LMK04828 _
            )
        ElseIf evbType = EEPROM.EVBType.X7A_LVPECL Then 'X7A_LVPECL
            evbIsCorrect = ( _
                chipType = ChipTypeOption.LMK04820 _
                Or chipType = ChipTypeOption.LMK04826 _
                Or chipType = ChipTypeOption.LMK04828B _
                Or chipType = ChipTypeOption.LMK04828H _
            )
        ElseIf evbType = EEPROM.EVBType.X4A_BGA Then    'X4A_BGA
            evbIsCorrect = ( _
                chipType = ChipTypeOption.LMK01000 _
            )
        ElseIf evbType = EEPROM.EVBType.X7A_PLL_EXTENDED Then   'X7A_PLL_EXTENDED
            evbIsCorrect = ( _
                chipType = ChipTypeOption.LMK04832 _
            )
        ElseIf evbType = EEPROM.EVBType.X4A_PLL_SPACE Then   'X4A_PLL_SPACE
            evbIsCorrect = ( _
                chipType = ChipTypeOption.LMK01801 _
                Or chipType = ChipTypeOption.LMK01802 _
            )
        ElseIf evbType = EEPROM.EVBType.X7A_LVPECL_SPACE Then   'X7A_LVPECL_SPACE
            evbIsCorrect = ( _
                chipType = ChipTypeOption.LMK04816 _
                Or chipType = ChipTypeOption.LMK04828 _
            )
        ElseIf evbType = EEPROM.EVBType.X1A_PLL_SPACE Then   'X1A_PLL_SPACE
            evbIsCorrect = ( _
                chipType = ChipTypeOption.LMK04820 _
                Or chipType = ChipTypeOption.LMK04826 _
            )
        ElseIf evbType = EEPROM.EVBType.DAC_PLL Then   'DAC_PLL
            evbIsCorrect = ( _
                chipType = ChipTypeOption.LMK04828B _
                Or chipType = ChipTypeOption.LMK04828H _
            )
        ElseIf evbType = EEPROM.EVBType.X1A_PLL_EXTENDED Then   'X1A_PLL_EXTENDED
            evbIsCorrect = ( _
                chipType = ChipTypeOption.LMK04834 _
            )
        ElseIf evbType = EEPROM.EVBType.X4A_PLL_EXTENDED Then
            evbIsCorrect = ( _
                chipType = ChipTypeOption.LMK04832B _
            )
        End If

        If evbIsCorrect Then
            Return EVBStatusType.EverythingIsFine
        Else
            Return EVBStatusType.EVBTypeDoesNotMatchUserChipType
        End If
    End Function

    ''' <summary>
    ''' Opens the board logic by serialNumber, so CheckEVBConnectivity must have run first. Any
    ''' exception is reported through CreatedErrorMsg and turns into False, and Finally closes the
    ''' device on every path, including after Return True.
    ''' </summary>
    Public Function ConfigureCPLD() As Boolean
        Dim cpldDevice As New CPLD

        Try
            cpldDevice.Open(serialNumber)

            ' The seven register-based types get the bits at offset 2 set and every other type
            ' gets them cleared, as the inline comments describe; the LED and SPI lines below are
            ' written the same way for all types.
            If chipType = ChipTypeOption.LMK04832 Or chipType = ChipTypeOption.LMK04816 Or _
            chipType = ChipTypeOption.LMK04834 Or chipType = ChipTypeOption.LMK04828 Or _
            chipType = ChipTypeOption.LMK04828B Or chipType = ChipTypeOption.LMK04832B Or chipType = ChipTypeOption.LMK04828H Then
                cpldDevice.SetDigitalBits(2, 192) 'pulse gen off
            Else
                cpldDevice.ClearDigitalBits(2, 192) 'pulse gen on
            End If

            cpldDevice.SetDigitalBits(4, 16) 'LED 1
            cpldDevice.ClearDigitalBits(8, 16) 'SPI3 origin (register part)

            Return True
        Catch ex As Exception
            RaiseEvent CreatedErrorMsg("Cannot verify the connection with the EVB or the device.", _
                ex)
            Return False
        Finally
            cpldDevice.Close()
        End Try
    End Function

    ''' <summary>
    ''' Pin-only types skip the check and return True. Register-based types read all 256 addresses
    ''' through a low-level accessor opened by serialNumber and count bytes that read exactly 0 or
    ''' exactly 255, taking a mostly constant result as a device that cannot be reached.
    ''' </summary>
    Public Function CheckDeviceControl() As Boolean
        If hasRegisters Then
            Dim address As Integer
            Dim actualValue As Byte
            Dim onesCount As Integer
            Dim zeroCount As Integer

            Dim dev As New PrecisionClkLowLevel
            onesCount = 0
            zeroCount = 0

            Try
                dev.Open(serialNumber)

                'Read register 0 ~ 255 to check the device access
                For address = 0 To 255
                    dev.SetAddress(CByte(address))
                    actualValue = dev.Read()


                    If actualValue = 0 Then
                        zeroCount = zeroCount + 1
                    ElseIf actualValue = 255 Then
                        onesCount = onesCount + 1
                    End If
                Next address

                'Notify customer that the device is not accessed
                If zeroCount >= 255 Then
                    RaiseEvent CreatedErrorMsg("Cannot access the clock device.", _
                        New CommunicationException("The device is returning all zeros when it was being read. Check that the device is connected correctly and powered on."))
                    Return False
                ElseIf onesCount >= 255 Then
                    RaiseEvent CreatedErrorMsg("Cannot access the clock device.", _
                        New CommunicationException("The device is returning all ones when it was being read. Check that the device is connected correctly and powered on."))
                    Return False
                End If

                Return True
            Catch ex As Exception
                RaiseEvent CreatedErrorMsg("Cannot verify the actual clock device.", _
                    ex)
                Return False
            Finally
                dev.Close()
            End Try
    
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns five bytes, because b(4) declares indices 0 to 4, read from addresses 0x80 to 0x84
    ''' by auto-increment from the start address. Errors propagate to the caller, and Finally closes
    ''' the accessor either way.
    ''' </summary>
    Public Function ReadStatusRegisters() As Byte()
        Dim b(4) As Byte
        Dim status As New PrecisionClkLowLevel
        Try
            status.Open(serialNumber)
            status.SetAddress(&H80) 'address of status bits
            Dim i As Integer
            For i = 0 To b.Length - 1 Step 1
                b(i) = status.ReadAndIncrement()
            Next
        Catch ex As Exception
            Throw ex
        Finally
            status.Close()
        End Try
        Return b
    End Function

    ''' <summary>
    ''' Writes both chip-select output-enable pins as 1 or 0, converted to the strings "1" and "0",
    ''' with allowException True so a pin failure reaches the caller. While allowUpdate is False the
    ''' pin writes are skipped silently, but isAutoselManual is still set to enable.
    ''' </summary>
    Public Function SetCSOutputEnableBits(ByVal enable As Boolean)
        Try
            If enable Then
                WriteSettingPin("cs0_output_enable", 1, True)
                WriteSettingPin("cs1_output_enable", 1, True)
            Else
                WriteSettingPin("cs0_output_enable", 0, True)
                WriteSettingPin("cs1_output_enable", 0, True)
            End If
            isAutoselManual = enable
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Holds RSTb low for 200 ms, then drives it high and waits another 200 ms, blocking the
    ''' calling thread for about 400 ms. It calls dutPin.SetPin directly, so allowUpdate does not
    ''' gate it and no UpdatedSettingPin event is raised.
    ''' </summary>
    Public Sub ResetDeviceViaPin()
        dutPin.SetPin("RSTb", "0")
        System.Threading.Thread.Sleep(200)
        dutPin.SetPin("RSTb", "1")
        System.Threading.Thread.Sleep(200)
    End Sub

    ''' <summary>
    ''' Pin registers 1, 3, 5, 6 and 7 are zeroed for every type first, then type-specific values
    ''' follow. Later writes to the same address win, so a wideband register-based chip ends with
    ''' pin register 1 at &amp;HF0 while a narrowband one keeps it at 0.
    ''' </summary>
    Public Sub WritePinAndRegDefaults()
        'these are the EVB default settings that aren't reset by setting RSTb = 0
        dutPin.WriteRegister(&H1, 0) 'wideband mode
        dutPin.WriteRegister(&H3, 0) 'manual mode
        dutPin.WriteRegister(&H5, 0) 'partial mode
        dutPin.WriteRegister(&H6, 0) 'BWSSEL_EN = 0
        dutPin.WriteRegister(&H7, 0) 'VCO

        ' Register-based types: register 4 is written unless the type is the one compared on the
        ' next line, register 3 is always written, and registers &HC, &H13 and &H89 are written
        ' only for the types named in each test.
        If hasRegisters Then
            If CurrentChipType <> ChipTypeOption.LMK04832 Then
                dut.WriteRegister(&H4, &H92S)
            End If

            dut.WriteRegister(&H3, &H15S)
            If CurrentChipType = ChipTypeOption.LMK04828H Or CurrentChipType = ChipTypeOption.LMK04832B Then
                dut.WriteRegister(&HC, &HA8S)
            End If
            If CurrentChipType = ChipTypeOption.LMK04834 Or CurrentChipType = ChipTypeOption.LMK04832B Then
                dut.WriteRegister(&H13, &H29S)
                dut.WriteRegister(&H89, &H1S)
            End If

            ' IsNarrowband is evaluated after the register writes above. Both branches write the
            ' same values to pin registers 2 and 4 and differ only in rewriting pin register 1.
            If IsNarrowband Then
                dutPin.WriteRegister(&H2, &HC0S) 'DIV2
                dutPin.WriteRegister(&H4, &H10S) 'gating pin (powerdown)
            Else
                dutPin.WriteRegister(&H1, &HF0S) 'wideband mode
                dutPin.WriteRegister(&H2, &HC0S) 'DIV2
                dutPin.WriteRegister(&H4, &H10S) 'gating pin (powerdown)
            End If
        Else
            ' Pin-only types each get their own values for pin registers 1 to 4 (and 7 for the
            ' first); a pin-only type matching none of these keeps only the zeros written at the
            ' start.
            If chipType = ChipTypeOption.LMK01000 Then
                dutPin.WriteRegister(&H2, &H2S) 'DIV2
                dutPin.WriteRegister(&H3, &H3S)
                dutPin.WriteRegister(&H4, &H10S)    'powerdown
                dutPin.WriteRegister(&H7, &H2S)  'discharge bits

            ElseIf chipType = ChipTypeOption.LMK01802 Then
                dutPin.WriteRegister(&H1, &HCS)
                dutPin.WriteRegister(&H2, &H2S)
                dutPin.WriteRegister(&H3, &H3S)
                dutPin.WriteRegister(&H4, &H10S)

            ElseIf chipType = ChipTypeOption.LMK04826 Then
                dutPin.WriteRegister(&H1, &HCS)
                dutPin.WriteRegister(&H2, &H22S)
                dutPin.WriteRegister(&H3, &HA3S)
                dutPin.WriteRegister(&H4, &H10S)

            ElseIf chipType = ChipTypeOption.LMK01801 Then
                dutPin.WriteRegister(&H1, &HFCS)
                dutPin.WriteRegister(&H2, &H2S)
                dutPin.WriteRegister(&H3, &H3S)
                dutPin.WriteRegister(&H4, &H1AS)

            ElseIf chipType = ChipTypeOption.LMK04820 Then
                dutPin.WriteRegister(&H1, &HFCS)
                dutPin.WriteRegister(&H2, &H22S)
                dutPin.WriteRegister(&H3, &HA3S)
                dutPin.WriteRegister(&H4, &H1AS)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads one register setting through dut and raises UpdatedSetting with it; reads are not
    ''' gated by allowUpdate. On error the exception is rethrown when allowException is True.
    ''' Otherwise CreatedErrorMsg is raised and the function reaches its end without a Return, so
    ''' the caller receives 0.
    ''' </summary>
    Public Function ReadSetting(ByVal settingType As PrecisionClockSettingType, _
    ByVal allowException As Boolean) As Integer
        Dim newValue As ULong

        Try
            newValue = dut.ReadSetting(settingType)

            RaiseEvent UpdatedSetting(settingType, newValue)
            Return newValue
        Catch ex As Exception
            If allowException Then
                Throw ex
            Else
                RaiseEvent CreatedErrorMsg( _
                    "Error reading the register-based setting from the device. Setting = " & _
                    settingType.ToString, _
                    ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Pin counterpart of ReadSetting: reads the pin value as text and raises UpdatedSettingPin.
    ''' When the error is reported instead of rethrown, the function ends without a Return and gives
    ''' back Nothing.
    ''' </summary>
    Public Function ReadSettingPin(ByVal settingType As String, _
ByVal allowException As Boolean) As String
        Dim newValue As String

        Try
            newValue = dutPin.GetPinAsString(settingType)

            RaiseEvent UpdatedSettingPin(settingType, newValue)
            Return newValue
        Catch ex As Exception
            If allowException Then
                Throw ex
            Else
                RaiseEvent CreatedErrorMsg( _
                    "Error reading the pin-based setting from the device. Setting = " & _
                    settingType.ToString, _
                    ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns silently when allowUpdate is False or newValue is negative, so any negative value
    ''' leaves the device untouched and raises no event. UpdatedSetting fires only after
    ''' dut.WriteSetting returns without an exception.
    ''' </summary>
    Public Sub WriteSetting(ByVal settingType As PrecisionClockSettingType, _
    ByVal newValue As Integer, _
    ByVal allowException As Boolean)
        Try
            If allowUpdate = False Then
                Return
            End If

            If newValue < 0 Then
                Return
            End If

            dut.WriteSetting(settingType, newValue)

            RaiseEvent UpdatedSetting(settingType, newValue)
        Catch ex As Exception
            If allowException Then
                Throw ex
            Else

                RaiseEvent CreatedErrorMsg( _
                    "Error writing the register-based setting to the device. Setting = " & _
                    settingType.ToString, _
                    ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Gated by allowUpdate like WriteSetting, but the value is passed to the pin driver unchecked;
    ''' UpdatedSettingPin fires only after SetPin succeeds.
    ''' </summary>
    Public Sub WriteSettingPin(ByVal settingType As String, _
    ByVal newValue As String, _
    ByVal allowException As Boolean)
        Try
            If allowUpdate = False Then
                Return
            End If

            dutPin.SetPin(settingType, newValue)

            RaiseEvent UpdatedSettingPin(settingType, newValue)
        Catch ex As Exception
            If allowException Then
                Throw ex
            Else

                RaiseEvent CreatedErrorMsg( _
                    "Error writing the pin-based setting to the device. Setting = " & _
                    settingType.ToString, _
                    ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Pushes the whole stored pin state, and for register-based types the register state, to the
    ''' device. Unlike the single-setting writers it ignores allowUpdate and raises no update
    ''' events.
    ''' </summary>
    Public Sub WriteAllSettings()
        dutPin.WriteAllPins()

        ' Pins are always written first. The register map follows only for register chips.
        If hasRegisters Then
            dut.WriteAllRegisters()
        End If
    End Sub

    ''' <summary>
    ''' Fills a combo box from the setting's description. The tooltip reads "longName (Register
    ''' addr) - generalDescription", using only the first register listed for the setting, and the "
    ''' - ..." part appears only when a general description exists.
    ''' </summary>
    Public Sub LoadControl(ByVal type As PrecisionClockSettingType, _
    ByRef ctl As ctlComboBox)
        Dim st As settingType
        Dim i As Integer
        Dim description As String

        st = dut.GetSettingInformation(type.ToString)

        ctl.ControlText = st.name.ToString

        description = st.longName.ToString & " (Register " & _
            st.GetregisterAt(0).addr.ToString & ")"

        If st.HasgeneralDescription Then
            description = description & " - " & st.generalDescription.ToString
        End If

        ctl.ControlToolTip = description

        ' Each option becomes "shortDescription = 0xN", where N is the option's index in hex, so
        ' the 11th option ends in "= 0xA". With no option information, a single placeholder item
        ' is added and selected instead.
        If st.optionInformationCount > 0 Then
            For i = 0 To st.optionInformation.optionCount - 1
                ctl.AddItem(st.optionInformation.GetoptionAt(i).shortDescription.ToString & _
                    " = 0x" & i.ToString("X"))
            Next i
        Else
            ctl.AddItem("settings not loaded")
            ctl.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Pin version of the combo loader: each item's key is the option name. Its text is
    ''' "description = name" when the option has a description, or else "pinName=name" with no
    ''' spaces, so pin "SEL" with option "1" shows "SEL=1". The tooltip cites the pin number instead
    ''' of a register.
    ''' </summary>
    Public Sub LoadControlPin(ByVal type As String, _
    ByRef ctl As ctlComboBoxIndexByString)
        Dim pd As pinDescriptionType
        Dim po As pinOptionType
        Dim i As Integer
        Dim description As String

        pd = dutPin.GetPinDescription(type)
        ctl.ControlText = pd.name.ToString

        description = pd.longName.ToString & " (Pin " & _
            pd.pinNumber.ToString & ")"

        If pd.HasgeneralDescription Then
            description = description & " - " & pd.generalDescription.ToString
        End If

        ctl.ControlToolTip = description

        If pd.pinOptionCount > 0 Then
            For i = 0 To pd.pinOptionCount - 1
                po = pd.GetpinOptionAt(i)
                If po.Hasdescription Then
                    ctl.AddItem(po.name.ToString, po.description.ToString & " = " & po.name.ToString)
                Else
                    ctl.AddItem(po.name.ToString, pd.name.ToString & "=" & po.name.ToString)
                End If
            Next i
        Else
            ' A placeholder keyed "NA" is added and selected when the pin has no options.
            ctl.AddItem("NA", "settings not loaded")
            ctl.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Number boxes get only the caption and the same "longName (Register addr)" tooltip; no value
    ''' range or option list is loaded here.
    ''' </summary>
    Public Sub LoadControl(ByVal type As PrecisionClockSettingType, _
    ByRef ctl As ctlNumberBox)
        Dim st As settingType
        Dim description As String

        st = dut.GetSettingInformation(type.ToString)

        ctl.ControlText = st.name.ToString

        description = st.longName.ToString & " (Register " & _
            st.GetregisterAt(0).addr.ToString & ")"

        If st.HasgeneralDescription Then
            description = description & " - " & st.generalDescription.ToString
        End If

        ctl.ControlToolTip = description
    End Sub

    ''' <summary>
    ''' Check boxes keep their caption in Text, and their tooltip is attached through the ToolTip
    ''' component the caller passes in.
    ''' </summary>
    Public Sub LoadControl(ByVal type As PrecisionClockSettingType, _
    ByRef ctl As CheckBox, ByRef tt As ToolTip)
        Dim st As settingType
        Dim description As String

        st = dut.GetSettingInformation(type.ToString)

        ctl.Text = st.name.ToString

        description = st.longName.ToString & " (Register " & _
            st.GetregisterAt(0).addr.ToString & ")"

        If st.HasgeneralDescription Then
            description = description & " - " & st.generalDescription.ToString
        End If

        tt.SetToolTip(ctl, description)
    End Sub

    ''' <summary>
    ''' LED version: caption and tooltip go to the LED's own text properties, built the same way as
    ''' for the other register-based loaders.
    ''' </summary>
    Public Sub LoadControl(ByVal type As PrecisionClockSettingType, _
    ByRef ctl As LEDControl)
        Dim st As settingType
        Dim description As String

        st = dut.GetSettingInformation(type.ToString)

        ctl.LEDText = st.name.ToString

        description = st.longName.ToString & " (Register " & _
            st.GetregisterAt(0).addr.ToString & ")"

        If st.HasgeneralDescription Then
            description = description & " - " & st.generalDescription.ToString
        End If

        ctl.LEDToolTipText = description
    End Sub

    ''' <summary>
    ''' Pin-based LED loader: the tooltip cites the pin number, as in the pin combo loader.
    ''' </summary>
    Public Sub LoadControlPin(ByVal type As String, _
    ByRef ctl As LEDControl)
        Dim pd As pinDescriptionType
        Dim description As String

        pd = dutPin.GetPinDescription(type)

        ctl.LEDText = pd.name.ToString

        description = pd.longName.ToString & " (Pin " & _
            pd.pinNumber.ToString & ")"

        If pd.HasgeneralDescription Then
            description = description & " - " & pd.generalDescription.ToString
        End If

        ctl.LEDToolTipText = description
    End Sub

    ''' <summary>
    ''' Writes the plan last built by GetFreqPlanFromDevice back to the device, so that call must
    ''' come first or planAnswerBW is still Nothing. Every branch uses the last bandwidth entry,
    ''' index Count - 1, which is the first line CreateLoopBWAnswer prints. Register-based types
    ''' re-run EnableInputsAndOutputs for the current counts before writing BWSEL_REG and the
    ''' frequencies.
    ''' </summary>
    Public Sub SetFreqPlanInDevice()
        If chipType = ChipTypeOption.LMK04832 Or chipType = ChipTypeOption.LMK04816 Or chipType = ChipTypeOption.LMK04834 Or _
        chipType = ChipTypeOption.LMK04828 Or chipType = ChipTypeOption.LMK04828B Or _
        chipType = ChipTypeOption.LMK04832B Or chipType = ChipTypeOption.LMK04828H Then
            EnableInputsAndOutputs()
            dut.WriteSettingDecimalFormat(PrecisionClockSettingType.BWSEL_REG, planAnswerBW.GetkItem(planAnswerBW.Count - 1))
            dut.SetFrequencies(planAnswer)
        ElseIf chipType = ChipTypeOption.LMK01000 Then
            dutPin.SetBWSEL(planAnswerBW.GetkItem(planAnswerBW.Count - 1))
            dutPin.SetFrequencies(planAnswerSi5316)
        Else
            dutPin.SetBWSEL(planAnswerBW.GetkItem(planAnswerBW.Count - 1))
            dutPin.SetFrequencies(planAnswerPin)
        End If
    End Sub

    ''' <summary>
    ''' Reads the device configuration back as a plan, stores it in the matching planAnswer field
    ''' and returns the report text; finHz is used only in the register-based branch. Each branch
    ''' also recomputes planAnswerBW, so the stored fields always describe the last type read.
    ''' </summary>
    Public Function GetFreqPlanFromDevice(ByVal finHz As Long) As String
        Dim lr As LockRange
        If chipType = ChipTypeOption.LMK04832 Or chipType = ChipTypeOption.LMK04816 Or chipType = ChipTypeOption.LMK04834 Or _
        chipType = ChipTypeOption.LMK04828 Or chipType = ChipTypeOption.LMK04828B Or _
        chipType = ChipTypeOption.LMK04832B Or chipType = ChipTypeOption.LMK04828H Then
            planAnswer = dut.GetFrequencies(finHz, True, True)

            Dim band As New LoopBandwidth(chipType)
            planAnswerBW = band.CalculateBandwidths(planAnswer)

            lr = New LockRange(chipType)
            useFsync = planAnswer.useFSYNC

            ' With free-run in the plan, inputCount is raised to at least 2, so 1 becomes 2 and 3
            ' stays 3; the field keeps the new value for later reports and enable writes.
            If planAnswer.useFreeRun And inputCount < 2 Then
                inputCount = 2
            End If

            ' Writes input and output enable settings to the device even though this is a read
            ' path; it goes through dut directly, so allowUpdate does not block it.
            EnableInputsAndOutputs()

            Return WriteFreqPlanAnswerWithMembers() & _
                CreateLoopBWAnswerWithMembers() & _
                lr.FindRange(inputCount, outputCount, planAnswer).ToString() & _
                WritePhaseOffsetResolutionWithMembers()
        ElseIf chipType = ChipTypeOption.LMK01000 Then
            Dim band As New LoopBandwidth(chipType)
            planAnswerSi5316 = dutPin.GetFrequenciesSi5316
            planAnswerBW = band.CalculateBandwidths(planAnswerSi5316)

            lr = New LockRange(ChipTypeOption.LMK01000)

            Return "Frequency Plan" & vbNewLine & vbNewLine & _
            planAnswerSi5316.ToString & _
            CreateLoopBWAnswerWithMembers() & _
            lr.FindRange(planAnswerSi5316).ToString
        Else
            Dim band As New LoopBandwidth(chipType)
            Dim dp As Div34
            planAnswerPin = dutPin.GetFrequencies()
            useFsync = planAnswerPin.useFSYNC
            planAnswerBW = band.CalculateBandwidths(planAnswerPin)
            dp = New Div34(chipType)
            lr = New LockRange(chipType)
            planAnswerDiv34 = dp.FindDividers(planAnswerPin, False)

            Return WriteFreqPlanAnswerWithMembers() & _
                CreateLoopBWAnswerWithMembers() & _
                lr.FindRange(planAnswerPin).ToString() & _
                CreateDiv34AnswerWithMembers()
        End If
    End Function

    ''' <summary>
    ''' Only register-based types have a part number built from planAnswer; all others get an empty
    ''' string.
    ''' </summary>
    Public Function CreatePartNumberWithMembers() As String
        If chipType = ChipTypeOption.LMK04832 Or chipType = ChipTypeOption.LMK04816 Or chipType = ChipTypeOption.LMK04834 Or _
         chipType = ChipTypeOption.LMK04828 Or chipType = ChipTypeOption.LMK04828B Or _
         chipType = ChipTypeOption.LMK04832B Or chipType = ChipTypeOption.LMK04828H Then
            Return CreatePartNumber(CurrentChipType, planAnswer)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Picks a suffix from the highest of the five planned output frequencies, converted from Hz to
    ''' MHz. For example, outputs of 100, 200 and 500 MHz plus two zeros give 500, which is above
    ''' 346 and at most 808, so the suffix is "B-C-GM" for the first group of types and "B-C-GQ" for
    ''' the others.
    ''' </summary>
    Public Shared Function CreatePartNumber(ByVal chipType As ChipTypeOption, _
    ByVal planAnswer As FrequencyPlanner.FrequencyPlanValuesM) As String
        Dim pathNum As String

        Dim fout(4) As Long

        fout(0) = planAnswer.fout1
        fout(1) = planAnswer.fout2
        fout(2) = planAnswer.fout3
        fout(3) = planAnswer.fout4
        fout(4) = planAnswer.fout5

        ' Sorting ascending puts the largest frequency at index 4, whichever output carries it.
        Array.Sort(fout)

        Dim largestAfterBuffer As Double

        largestAfterBuffer = CDbl(fout(4) / 1000000)

        pathNum = " not available"

        ' Four register-based types take the "GM" suffixes and every other type, including any
        ' pin-only type passed in, takes "GQ"; the limits of 346 and 808 are inclusive upper
        ' bounds.
        If chipType = ChipTypeOption.LMK04832 Or chipType = ChipTypeOption.LMK04816 Or _
        chipType = ChipTypeOption.LMK04828 _
        Or chipType = ChipTypeOption.LMK04834 Then
            If largestAfterBuffer <= 346 Then
                pathNum = "C-C-GM"
            ElseIf largestAfterBuffer <= 808 Then
                pathNum = "B-C-GM"
            Else
                pathNum = "A-C-GM"
            End If
        Else

            If largestAfterBuffer <= 346 Then
                pathNum = "C-C-GQ"
            ElseIf largestAfterBuffer <= 808 Then
                pathNum = "B-C-GQ"
            Else
                pathNum = "A-C-GQ"
            End If
        End If

        ' Both branches cover every value, so the " not available" default is always replaced; the
        ' suffix is appended to the enum name with no separator.
        Return "Part Number: " & chipType.ToString & pathNum
    End Function

    ''' <summary>
    ''' Returns an empty string until a plan read has filled planAnswerBW.
    ''' </summary>
    Public Function CreateLoopBWAnswerWithMembers() As String
        If planAnswerBW Is Nothing Then
            Return ""
        Else
            Return CreateLoopBWAnswer(chipType, planAnswerBW)
        End If
    End Function

    ''' <summary>
    ''' Lists bandwidths from the last index down to 0 in one of three formats chosen by chipType;
    ''' the text always ends with an extra blank line.
    ''' </summary>
    Public Shared Function CreateLoopBWAnswer(ByVal chipType As ChipTypeOption, _
    ByVal values As FrequencyPlanner.LoopBandwidthValues) As String
        Dim answer As String = "Available Loop Bandwidths using BWSEL (kHz)" & vbNewLine
        Dim i As Integer
        Dim j As Integer

        If chipType = ChipTypeOption.LMK04832 Or chipType = ChipTypeOption.LMK04816 Or _
        chipType = ChipTypeOption.LMK04828 Or chipType = ChipTypeOption.LMK04828B Or _
        chipType = ChipTypeOption.LMK04828H Then

            ' Five register-based types divide f3db by 1000 and show two decimals under the kHz
            ' header, so 120000 prints as "120.00", followed by the register code from GetkItem.
            For i = values.Count - 1 To 0 Step -1
                answer = answer & "  " & _
                    (values.Getf3dbItem(i) / 1000).ToString("f2") & _
                    " (BWSEL_REG = " & values.GetkItem(i).ToString & ")" & vbNewLine
            Next i
        ElseIf chipType = ChipTypeOption.LMK04834 Or chipType = ChipTypeOption.LMK04832B Then
            ' Two types replace the header with an Hz one and print f3db unscaled with default
            ' number formatting.
            answer = "Available Loop Bandwidths using BWSEL (Hz)" & vbNewLine
            For j = values.Count - 1 To 0 Step -1
                answer = answer & "  " & _
                    values.Getf3dbItem(j).ToString() & _
                    " (BWSEL_REG = " & values.GetkItem(j).ToString & ")" & vbNewLine
            Next j
        Else
            ' Pin-only types show the BWSEL pin pattern in place of a register code; going through
            ' ToCharArray builds a new string with the same characters.
            For i = values.Count - 1 To 0 Step -1
                answer = answer & "  " & _
                    (values.Getf3dbItem(i) / 1000).ToString("f2") & _
                    " (BWSEL = " & New String(values.GetBwselPinItem(i).ToCharArray) & _
                    ")" & vbNewLine
            Next i
        End If

        Return answer & vbNewLine
    End Function

    ''' <summary>
    ''' Chooses the plan field by chipType; only the register-based form takes inputCount and
    ''' outputCount, so the counts do not affect pin-only lock ranges.
    ''' </summary>
    Public Function WriteLockRangeAnswerWithMembers() As String
        Dim lr As New LockRange(chipType)
        If chipType = ChipTypeOption.LMK04832 Or chipType = ChipTypeOption.LMK04816 Or chipType = ChipTypeOption.LMK04834 Or _
        chipType = ChipTypeOption.LMK04828 Or chipType = ChipTypeOption.LMK04828B Or _
        chipType = ChipTypeOption.LMK04832B Or chipType = ChipTypeOption.LMK04828H Then
            Return lr.FindRange(inputCount, outputCount, planAnswer).ToString
        ElseIf chipType = ChipTypeOption.LMK01000 Then
            Return lr.FindRange(planAnswerSi5316).ToString
        Else
            Return lr.FindRange(planAnswerPin).ToString
        End If
    End Function

    ''' <summary>
    ''' Picks the report writer by chipType: register-based types pass their counts and fsync flag,
    ''' the planAnswerSi5316 type gets a plain dump, and the others use the pin overload.
    ''' </summary>
    Public Function WriteFreqPlanAnswerWithMembers() As String
        If chipType = ChipTypeOption.LMK04832 Or chipType = ChipTypeOption.LMK04816 Or chipType = ChipTypeOption.LMK04834 Or _
        chipType = ChipTypeOption.LMK04828 Or chipType = ChipTypeOption.LMK04828B Or _
        chipType = ChipTypeOption.LMK04832B Or chipType = ChipTypeOption.LMK04828H Then
            Return WriteFreqPlanAnswer(planAnswer, planAnswer.outputRatios, inputCount, outputCount, useFsync, chipType)
        ElseIf chipType = ChipTypeOption.LMK01000 Then
            Return "Frequency Plan" & vbNewLine & vbNewLine & _
            planAnswerSi5316.ToString
        Else
            Return WriteFreqPlanAnswer(planAnswerPin, useFsync, chipType)
        End If
    End Function

    ''' <summary>
    ''' DIV34 text exists only for pin-only types other than the planAnswerSi5316 one, and only
    ''' after GetFreqPlanFromDevice has filled planAnswerDiv34.
    ''' </summary>
    Public Function CreateDiv34AnswerWithMembers() As String
        If chipType = ChipTypeOption.LMK04832 Or chipType = ChipTypeOption.LMK04816 Or chipType = ChipTypeOption.LMK04834 Or _
        chipType = ChipTypeOption.LMK04828 Or chipType = ChipTypeOption.LMK04828B Or _
        chipType = ChipTypeOption.LMK04832B Or chipType = ChipTypeOption.LMK04828H Then
            Return ""
        ElseIf chipType = ChipTypeOption.LMK01000 Then
            Return ""
        Else
            If planAnswerDiv34 Is Nothing Then
                Return ""
            Else
                Return CreateDIV34Answer(planAnswerDiv34)
            End If

        End If
    End Function

    ''' <summary>
    ''' Lists each DIV34 frequency in index order, converted from Hz to MHz with six decimals, so
    ''' 155520000 prints as "155.520000".
    ''' </summary>
    Public Shared Function CreateDIV34Answer(ByVal values As FrequencyPlanner.Div34Values) As String
        Dim answer As String = "Available CKOUT3 and CKOUT4 Frequencies using DIV34 (MHz)" & vbNewLine
        Dim i As Integer

        For i = 0 To values.Count - 1
            answer = answer & "  " & (values.GetItem_FrequencyHz(i) / 1000000).ToString("f6").PadLeft(4, " "c) & vbNewLine
        Next i

        Return answer
    End Function

    ''' <summary>
    ''' Builds each section of the report first and then joins them in a fixed order: header,
    ''' inputs, input ratios, fosc, output ratios, outputs, PLL dividers, N2, input dividers, f3,
    ''' fsync config and free-run. inputCount and outputCount decide how many lines each section
    ''' shows, and fsyncEnabled relabels the fifth output and inputs 3 and 4.
    ''' </summary>
    Public Shared Function WriteFreqPlanAnswer(ByVal planAnswer As FrequencyPlanner.FrequencyPlanValuesM, ByVal outputRatios As FrequencyPlanner.RatioList, _
    ByVal inputCount As Integer, ByVal outputCount As Integer, ByVal fsyncEnabled As Boolean, ByVal chipType As ChipTypeOption) As String
        Dim freeRunSettings As String
        Dim inputSetting As String
        Dim outputSetting As String
        Dim PLLSetting As String
        Dim divsDividers As String
        Dim inputDividers As String
        Dim VCOFreq As String
        Dim NFracSettings As String
        Dim config As String
        Dim cki2cko1 As String
        Dim cko1Cko1 As String
        Dim cko2cko1 As String
        Dim cko3cko1 As String
        Dim cko4cko1 As String
        Dim cko5cko1 As String
        Dim ckoutCKo1 As String
        Dim cki3cki1 As String
        Dim cki4cki1 As String
        Dim ckinCki1 As String
        Dim xaxb As String
        Dim xaxbMsg As String
        Dim nc1ls As String
        Dim nc2ls As String
        Dim nc3ls As String
        Dim nc4ls As String
        Dim nc5ls As String

        Dim cki1 As String = WriteMHz(True, 1, planAnswer.fin1)
        Dim cki2 As String = WriteMHz(True, 2, planAnswer.fin2)
        Dim cki3 As String = WriteMHz(True, 3, planAnswer.fin3)
        Dim cki4 As String = WriteMHz(True, 4, planAnswer.fin4)

        ' fosc is shown divided by 1e9 with six decimals, so 5000000000 prints as "5.000000 GHz".
        VCOFreq = "fosc: " & (planAnswer.fosc / 1000000000).ToString("f6") & " GHz" & vbNewLine & vbNewLine

        cko1Cko1 = "  CKOUT1 to CKIN1: " & planAnswer.numerator.ToString & " / " & planAnswer.denominator.ToString & vbNewLine
        cko2cko1 = "  CKOUT2 to CKOUT1: " & outputRatios.GetRatio(2).ToString & vbNewLine
        cko3cko1 = "  CKOUT3 to CKOUT1: " & outputRatios.GetRatio(3).ToString & vbNewLine
        cko4cko1 = "  CKOUT4 to CKOUT1: " & outputRatios.GetRatio(4).ToString & vbNewLine
        ' With fsync, the fifth output ratio is labelled against CKOUT2 as FS_OUT, while the ratio
        ' value still comes from GetRatio(5).
        If fsyncEnabled Then
            cko5cko1 = "  FS_OUT to CKOUT2: " & outputRatios.GetRatio(5).ToString & vbNewLine
        Else
            cko5cko1 = "  CKOUT5 to CKOUT1: " & outputRatios.GetRatio(5).ToString & vbNewLine
        End If

        cki2cko1 = "  CKIN2 to CKIN1: " & planAnswer.inputRatios.GetRatio(2).ToString & vbNewLine
        cki3cki1 = ""
        cki4cki1 = ""
        ' With fsync, the input 3 and 4 ratio lines stay empty, so even an inputCount of 3 or 4
        ' shows only the CKIN2 ratio.
        If Not fsyncEnabled Then
            cki3cki1 = "  CKIN3 to CKIN1: " & planAnswer.inputRatios.GetRatio(3).ToString & vbNewLine
            cki4cki1 = "  CKIN4 to CKIN1: " & planAnswer.inputRatios.GetRatio(4).ToString & vbNewLine
        End If

        config = ""

        ' The fsync configuration line is produced only for the two chip types named here; for
        ' every other type config stays empty.
        If (chipType = ChipTypeOption.LMK04832B Or chipType = ChipTypeOption.LMK04828H) And fsyncEnabled = True Then
            config = "Frame Synchronization Enabled (CK_CONFIG = 1)" & vbNewLine & vbNewLine
        ElseIf (chipType = ChipTypeOption.LMK04832B Or chipType = ChipTypeOption.LMK04828H) And fsyncEnabled = False Then
            config = "Frame Synchronization Disabled (CK_CONFIG = 0)" & vbNewLine & vbNewLine
        End If

        freeRunSettings = ""

        If (planAnswer.useFreeRun) Then
            ' xaxbMsg stays Nothing when xaxbFreq is 0, and concatenating Nothing adds no text, so
            ' the free-run line then appears without an XA-XB frequency.
            If (planAnswer.xaxbFreq <> 0) Then
                xaxbMsg = "  XA-XB Frequency: " & (planAnswer.xaxbFreq / 1000000).ToString("f6") + " MHz" & vbNewLine
            End If
            freeRunSettings = "Free Run Mode Enabled (FREE_RUN_EN = 1)" & vbNewLine + xaxbMsg + vbNewLine
        End If

        Dim out1 As String = WriteMHz(False, 1, planAnswer.fout1)
        Dim out2 As String = WriteMHz(False, 2, planAnswer.fout2)
        Dim out3 As String = WriteMHz(False, 3, planAnswer.fout3)
        Dim out4 As String = WriteMHz(False, 4, planAnswer.fout4)
        Dim out5 As String
        If fsyncEnabled Then
            out5 = "  FS_OUT: " & (planAnswer.fout5 / 1000000).ToString("f6") & vbNewLine
        Else
            out5 = WriteMHz(False, 5, planAnswer.fout5)
        End If

        divsDividers = "  N1_HS: " & planAnswer.N1_HS.ToString & vbNewLine
        nc1ls = "  NC1_LS: " & planAnswer.NC1_LS.ToString & vbNewLine
        nc2ls = "  NC2_LS: " & planAnswer.NC2_LS.ToString & vbNewLine
        nc3ls = "  NC3_LS: " & planAnswer.NC3_LS.ToString & vbNewLine
        nc4ls = "  NC4_LS: " & planAnswer.NC4_LS.ToString & vbNewLine
        nc5ls = "  NC5_LS: " & planAnswer.NC5_LS.ToString & vbNewLine

        NFracSettings = ""
        ' N2_HS is listed only for narrowband plans, N2_LS always, and a blank line closes the
        ' block.
        If planAnswer.useNarrowband Then
            NFracSettings = "  N2_HS: " & planAnswer.N2_HS.ToString & vbNewLine
        End If
        NFracSettings = NFracSettings & "  N2_LS: " & planAnswer.N2_LS.ToString & vbNewLine
        NFracSettings = NFracSettings & vbNewLine
        Dim N31 As String = "  N31: " & planAnswer.N31.ToString & vbNewLine
        Dim N32 As String = "  N32: " & planAnswer.N32.ToString & vbNewLine

        Dim N33 As String = ""
        Dim N34 As String = ""
        ' With fsync, N33 and N34 are shown as exponents, and the divide ratio printed is 2 raised
        ' to the value, so 3 prints "Divide by 8".
        If fsyncEnabled Then
            N33 = "  CLKIN3RATE: Divide by " & (2 ^ planAnswer.N33).ToString & vbNewLine
            N34 = "  CLKIN4RATE: Divide by " & (2 ^ planAnswer.N34).ToString & vbNewLine

        Else
            N33 = "  N33: " & planAnswer.N33.ToString & vbNewLine
            N34 = "  N34: " & planAnswer.N34.ToString & vbNewLine
        End If

        inputSetting = "CKIN Frequencies (MHz)" & vbNewLine
        outputSetting = "CKOUT Frequencies (MHz)" & vbNewLine
        PLLSetting = "PLL Divider Settings" & vbNewLine & "(Note: These are not binary register values.)" & vbNewLine
        ckoutCKo1 = "Output Clock Multiplication Ratios " & vbNewLine
        ckinCki1 = ""

        ' These three types show at most two inputs and two outputs: a count of 1 shows one, and
        ' any other count, including 0 or 5, shows two.
        If chipType = ChipTypeOption.LMK04832 Or chipType = ChipTypeOption.LMK04816 Or chipType = ChipTypeOption.LMK04828 Then
            If inputCount = 1 Then
                inputSetting = inputSetting & cki1 & vbNewLine
                inputDividers = N31 & vbNewLine
            Else
                inputSetting = inputSetting & cki1 & cki2 & vbNewLine
                inputDividers = N31 & N32 & vbNewLine
                ckinCki1 = "Input Clock Multiplication Ratios " & vbNewLine + ckinCki1 & cki2cko1 & vbNewLine
            End If
            If outputCount = 1 Then
                ckoutCKo1 = ckoutCKo1 & cko1Cko1 & vbNewLine
                outputSetting = outputSetting & out1 & vbNewLine
                PLLSetting = PLLSetting & divsDividers & nc1ls & vbNewLine
            Else
                ckoutCKo1 = ckoutCKo1 & cko1Cko1 & cko2cko1 & vbNewLine
                outputSetting = outputSetting & out1 & out2 & vbNewLine
                PLLSetting = PLLSetting & divsDividers & nc1ls & nc2ls & vbNewLine
            End If
        Else
            ' Other types: an inputCount of 1 to 3 shows that many inputs, and any other count,
            ' including 0, shows all four. An outputCount of 1 to 5 shows that many outputs; a
            ' count outside that range leaves the output, ratio and PLL sections as bare headings.
            If inputCount = 1 Then
                inputSetting = inputSetting & cki1 & vbNewLine
                inputDividers = N31 & vbNewLine
            ElseIf inputCount = 2 Then
                inputSetting = inputSetting & cki1 & cki2 & vbNewLine
                inputDividers = N31 & N32 & vbNewLine
                ckinCki1 = "Input Clock Multiplication Ratios " & vbNewLine + ckinCki1 & cki2cko1 & vbNewLine
            ElseIf inputCount = 3 Then
                inputSetting = inputSetting & cki1 & cki2 & cki3 & vbNewLine
                inputDividers = N31 & N32 & N33 & vbNewLine
                ckinCki1 = "Input Clock Multiplication Ratios " & vbNewLine + ckinCki1 & _
                cki2cko1 & cki3cki1 & vbNewLine
            Else
                inputSetting = inputSetting & cki1 & cki2 & cki3 & cki4 & vbNewLine
                inputDividers = N31 & N32 & N33 & N34 & vbNewLine
                ckinCki1 = "Input Clock Multiplication Ratios " & vbNewLine + ckinCki1 & _
                cki2cko1 & cki3cki1 & cki4cki1 & vbNewLine
            End If

            If outputCount = 1 Then
                ckoutCKo1 = ckoutCKo1 & cko1Cko1 & vbNewLine
                outputSetting = outputSetting & out1 & vbNewLine
                PLLSetting = PLLSetting & divsDividers & nc1ls & vbNewLine
            ElseIf outputCount = 2 Then
                ckoutCKo1 = ckoutCKo1 & cko1Cko1 & cko2cko1 & vbNewLine
                outputSetting = outputSetting & out1 & out2 & vbNewLine
                PLLSetting = PLLSetting & divsDividers & nc1ls & nc2ls & vbNewLine
            ElseIf outputCount = 3 Then
                ckoutCKo1 = ckoutCKo1 & cko1Cko1 & cko2cko1 & cko3cko1 & vbNewLine
                outputSetting = outputSetting & out1 & out2 & out3 & vbNewLine
                PLLSetting = PLLSetting & divsDividers & nc1ls & nc2ls & nc3ls & vbNewLine
            ElseIf outputCount = 4 Then
                ckoutCKo1 = ckoutCKo1 & cko1Cko1 & cko2cko1 & cko3cko1 & cko4cko1 & vbNewLine
                outputSetting = outputSetting & out1 & out2 & out3 & out4 & vbNewLine
                PLLSetting = PLLSetting & divsDividers & nc1ls & nc2ls & nc3ls & nc4ls & vbNewLine
            ElseIf outputCount = 5 Then
                ckoutCKo1 = ckoutCKo1 & cko1Cko1 & cko2cko1 & cko3cko1 & cko4cko1 & cko5cko1 & vbNewLine
                outputSetting = outputSetting & out1 & out2 & out3 & out4 & out5 & vbNewLine
                PLLSetting = PLLSetting & divsDividers & nc1ls & nc2ls & nc3ls & nc4ls & nc5ls & vbNewLine
            End If
        End If

        ' The enum name of chipType heads the report; f3 is then shown in MHz with six decimals.
        Dim type As String = chipType.ToString & " Frequency Plan" & Chr(13) & Chr(10) & Chr(13) & Chr(10)
        xaxb = "f3: " & (planAnswer.f3 / 1000000).ToString("f6") & " MHz" & vbNewLine & vbNewLine

        Return type & inputSetting & ckinCki1 & VCOFreq & ckoutCKo1 & outputSetting & PLLSetting & NFracSettings & inputDividers & xaxb & config & freeRunSettings
    End Function

    ''' <summary>
    ''' Every CKIN line is built from planAnswerPin.fin and every CKOUT line from
    ''' planAnswerPin.fout, so an fin of 19440000 gives four lines of 19.440000. With fsync, the
    ''' fifth output shows fsyncout instead and a CK_CONF line is added.
    ''' </summary>
    Public Shared Function WriteFreqPlanAnswer(ByVal planAnswerPin As FrequencyPlanner.FrequencyPlanValuesPin, _
    ByVal fsyncEnabled As Boolean, ByVal chiptype As ChipTypeOption) As String
        Dim config As String

        Dim cki1 As String = WriteMHz(True, 1, planAnswerPin.fin)
        Dim cki2 As String = WriteMHz(True, 2, planAnswerPin.fin)
        Dim cki3 As String = WriteMHz(True, 3, planAnswerPin.fin)
        Dim cki4 As String = WriteMHz(True, 4, planAnswerPin.fin)

        Dim out1 As String = WriteMHz(False, 1, planAnswerPin.fout)
        Dim out2 As String = WriteMHz(False, 2, planAnswerPin.fout)
        Dim out3 As String = WriteMHz(False, 3, planAnswerPin.fout)
        Dim out4 As String = WriteMHz(False, 4, planAnswerPin.fout)
        Dim out5 As String = ""
        config = ""
        If fsyncEnabled Then
            out5 = "  FS_OUT: " & (planAnswerPin.fsyncout / 1000000).ToString("f6") & vbNewLine
            config = "  CK_CONF = 1" & vbNewLine
        Else
            out5 = WriteMHz(False, 5, planAnswerPin.fout)
        End If

        Dim inputSetting As String = "CKIN Frequencies (MHz)" & Chr(13) & Chr(10)
        Dim outputSetting As String = "CKOUT Frequencies (MHz)" & Chr(13) & Chr(10)
        Dim PLLSetting As String
        Dim pathSetting As String

        ' The two types tested here show only two inputs and two outputs, which drops out5 and so
        ' any FS_OUT line, though the CK_CONF line is still appended when fsync is on.
        If chiptype = ChipTypeOption.LMK01801 Or chiptype = ChipTypeOption.LMK01802 Then
            inputSetting = inputSetting & cki1 & cki2 & vbNewLine
            outputSetting = outputSetting & out1 & out2 & vbNewLine
        Else
            inputSetting = inputSetting & cki1 & cki2 & cki3 & cki4 & vbNewLine
            outputSetting = outputSetting & out1 & out2 & out3 & out4 & out5 & vbNewLine
        End If

        Dim xaxb As String = "f3: " & (planAnswerPin.f3 / 1000000).ToString("f6") & " MHz" & vbNewLine & vbNewLine

        Dim commonDivisor As Long = GCD.ComputeGCD_Iterative(planAnswerPin.fin, planAnswerPin.fout)

        pathSetting = ""
        ' multiFactor is inserted as it is, with no formatting, followed by a blank line.
        pathSetting = "Clock Multiplication Ratio: " & planAnswerPin.multiFactor & vbNewLine & vbNewLine

        Dim tableSetting As String
        Dim numSetting As String

        tableSetting = "  Table Name: " & planAnswerPin.tableName.ToUpper & vbNewLine

        numSetting = "  Setting Number: " & planAnswerPin.settingNumber.ToString & vbNewLine & vbNewLine
        PLLSetting = "Device Settings" & vbNewLine
        Dim FRQSELsetting As String
        Dim FRQTBLsetting As String
        FRQSELsetting = "  FRQSEL: " & planAnswerPin.FRQSEL & vbNewLine
        FRQTBLsetting = "  FRQTBL: " & planAnswerPin.FRQTBL & vbNewLine

        Dim type As String = chiptype.ToString & " Frequency Plan" & Chr(13) & Chr(10) & Chr(13) & Chr(10)


        ' Sections are joined in this order: header, inputs, outputs, f3, ratio, device settings,
        ' FRQSEL, FRQTBL, fsync config, table name and setting number.
        Return type & inputSetting & outputSetting & xaxb & pathSetting & PLLSetting & FRQSELsetting & FRQTBLsetting & config & tableSetting & numSetting
    End Function

    ''' <summary>
    ''' Formats one frequency line in MHz with six decimals, so isinput False, order 2 and 122880000
    ''' give "  CKOUT2: 122.880000" plus a newline.
    ''' </summary>
    Private Shared Function WriteMHz(ByVal isinput As Boolean, ByVal order As Integer, ByVal num As Long) As String
        If isinput = True Then
            Return "  CKIN" & order.ToString & ": " & (num / 1000000).ToString("f6") & vbNewLine
        Else
            Return "  CKOUT" & order.ToString & ": " & (num / 1000000).ToString("f6") & vbNewLine
        End If
    End Function

    ''' <summary>
    ''' Divides N1_HS by fosc and shows the result in nanoseconds with four decimals; N1_HS 4 and
    ''' fosc 5000000000 give 8E-10 s, printed as "0.8000 ns".
    ''' </summary>
    Public Shared Function WritePhaseOffsetResolution(ByVal N1_HS As Integer, ByVal fosc As Long)

        Dim phaseOffsetRes As Double = N1_HS / fosc

        Return "Phase Offset Resolution for Independent Skew: " & (phaseOffsetRes * 1000000000).ToString("f4") & " ns" & vbNewLine & vbNewLine
    End Function

    Public Function WritePhaseOffsetResolutionWithMembers() As String
        ' Produced only for register-based types other than the one compared here, and it reads
        ' planAnswer, so GetFreqPlanFromDevice must have filled it.
        If hasRegisters And chipType <> ChipTypeOption.LMK04832 Then
            Return WritePhaseOffsetResolution(planAnswer.N1_HS, planAnswer.fosc)
        End If
        Return ""
    End Function


    ''' <summary>
    ''' Writes input and output enable settings through dut directly, so allowUpdate does not gate
    ''' them and no UpdatedSetting events are raised. OSCin_BUFEN and X2_EN are written 0 in every
    ''' branch.
    ''' </summary>
    Private Function EnableInputsAndOutputs()
        ' This type writes only OSCin_BUFEN and X2_EN, whatever the counts.
        If chipType = ChipTypeOption.LMK04832 Then
            dut.WriteSetting(PrecisionClockSettingType.OSCin_BUFEN, 0)
            dut.WriteSetting(PrecisionClockSettingType.X2_EN, 0)
        ElseIf chipType = ChipTypeOption.LMK04816 Or chipType = ChipTypeOption.LMK04828 _
        Or chipType = ChipTypeOption.LMK04834 Then
            ' These three types: a count of 1 writes 1 to EN_CLKin1 or EN_CLKout1, and any other
            ' count writes 0.
            If inputCount = 1 Then
                dut.WriteSetting(PrecisionClockSettingType.OSCin_BUFEN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin1, 1)
            Else
                dut.WriteSetting(PrecisionClockSettingType.OSCin_BUFEN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin1, 0)
            End If
            If outputCount = 1 Then
                dut.WriteSetting(PrecisionClockSettingType.X2_EN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout1, 1)
            Else
                dut.WriteSetting(PrecisionClockSettingType.X2_EN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout1, 0)
            End If
        Else
            ' Remaining types: the input count decides how many of EN_CLKin1 to 3 get 0, starting
            ' from CLKin1, and the rest get 1. A count of 1 writes no zeros, 2 zeros EN_CLKin1, 3
            ' zeros the first two, and any other count (0, or 4 and up) zeros all three.
            If inputCount = 1 Then
                dut.WriteSetting(PrecisionClockSettingType.OSCin_BUFEN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin1, 1)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin2, 1)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin3, 1)
            ElseIf inputCount = 2 Then
                dut.WriteSetting(PrecisionClockSettingType.OSCin_BUFEN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin1, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin2, 1)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin3, 1)
            ElseIf inputCount = 3 Then
                dut.WriteSetting(PrecisionClockSettingType.OSCin_BUFEN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin1, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin2, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin3, 1)
            Else
                dut.WriteSetting(PrecisionClockSettingType.OSCin_BUFEN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin1, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin2, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKin3, 0)
            End If

            ' Outputs follow the same pattern over EN_CLKout1 to 3, plus a fourth setting chosen
            ' by type: EN_CLKout10 for the type compared and EN_CLKout12 otherwise. That fourth
            ' setting gets 0 only in the final branch, where outputCount is 0 or at least 5. For
            ' example, outputCount 3 writes 0 to EN_CLKout1 and 2 and writes 1 to EN_CLKout3 and
            ' the fourth.
            If outputCount = 1 Then
                dut.WriteSetting(PrecisionClockSettingType.X2_EN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout1, 1)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout2, 1)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout3, 1)
                If chipType = ChipTypeOption.LMK04828B Then
                    dut.WriteSetting(PrecisionClockSettingType.EN_CLKout10, 1)
                Else
                    dut.WriteSetting(PrecisionClockSettingType.EN_CLKout12, 1)
                End If

            ElseIf outputCount = 2 Then
                dut.WriteSetting(PrecisionClockSettingType.X2_EN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout1, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout2, 1)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout3, 1)
                If chipType = ChipTypeOption.LMK04828B Then
                    dut.WriteSetting(PrecisionClockSettingType.EN_CLKout10, 1)
                Else
                    dut.WriteSetting(PrecisionClockSettingType.EN_CLKout12, 1)
                End If

            ElseIf outputCount = 3 Then
                dut.WriteSetting(PrecisionClockSettingType.X2_EN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout1, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout2, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout3, 1)
                If chipType = ChipTypeOption.LMK04828B Then
                    dut.WriteSetting(PrecisionClockSettingType.EN_CLKout10, 1)
                Else
                    dut.WriteSetting(PrecisionClockSettingType.EN_CLKout12, 1)
                End If

            ElseIf outputCount = 4 Then
                dut.WriteSetting(PrecisionClockSettingType.X2_EN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout1, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout2, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout3, 0)
                If chipType = ChipTypeOption.LMK04828B Then
                    dut.WriteSetting(PrecisionClockSettingType.EN_CLKout10, 1)
                Else
                    dut.WriteSetting(PrecisionClockSettingType.EN_CLKout12, 1)
                End If

            Else
                dut.WriteSetting(PrecisionClockSettingType.X2_EN, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout1, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout2, 0)
                dut.WriteSetting(PrecisionClockSettingType.EN_CLKout3, 0)
                If chipType = ChipTypeOption.LMK04828B Then
                    dut.WriteSetting(PrecisionClockSettingType.EN_CLKout10, 0)
                Else
                    dut.WriteSetting(PrecisionClockSettingType.EN_CLKout12, 0)
                End If

            End If
        End If

    End Function
End Class
