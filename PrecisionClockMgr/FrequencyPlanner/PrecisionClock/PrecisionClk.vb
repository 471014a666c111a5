Imports MCUInterface
Imports FrequencyPlanner

Namespace PrecisionClock
    ''' <summary>
    ''' The register-controlled clock chip: its settings (chipConfig.xml) over the chip's register
    ''' map, on the board through PrecisionClkLowLevel when connected, in memory when not.
    ''' </summary>
    Public Class PrecisionClk
        Inherits DUTBase

        ''' <summary>
        ''' Both resources are loaded through commonRoutines.Resource and passed to the base
        ''' constructor in New; CONFIGURATION_RESOURCE is Friend because PrecisionClkPin loads the
        ''' same settings file.
        ''' </summary>
        Friend Const REGISTER_MAP_RESOURCE As String = "PrecisionClockEVB.5368_reset_regMap_all_5jun.txt"
        Friend Const CONFIGURATION_RESOURCE As String = "PrecisionClock.chipConfig.xml"

        ''' <summary>
        ''' Set only by Open, and read by IsNarrowband and IsFsyncEnabled, so those properties
        ''' follow the chip chosen in the last Open call.
        ''' </summary>
        Private _chip As ChipTypeOption

        Public Sub New()
            MyBase.New(commonRoutines.Resource(REGISTER_MAP_RESOURCE), commonRoutines.Resource(CONFIGURATION_RESOURCE))
            ' One PrecisionClkLowLevel serves both the SPI register path used here and the CPLD
            ' pin path used by PrecisionClkPin.
            _dut = New PrecisionClkLowLevel
        End Sub

        Public Overloads Sub Open(ByVal connect As Boolean, ByVal chip As ChipTypeOption, ByVal serialNumber As String)
            _chip = chip
            MyBase.Open(connect, commonRoutines.ChipName(chip), serialNumber, 0)
        End Sub

        Public ReadOnly Property IsNarrowband() As Boolean
            Get
                Return New Range(_chip).UseNarrowband
            End Get
        End Property

        ''' <summary>Only the frame-sync chips (CKOUT5 as FS_OUT) can have CK_CONFIG_REG set.</summary>
        Public ReadOnly Property IsFsyncEnabled() As Boolean
            Get
                ' AndAlso means CK_CONFIG_REG is read only for the two frame-sync chips; for any
                ' other chip the register is never touched.
                Return (_chip = ChipTypeOption.LMK04828H Or _chip = ChipTypeOption.LMK04832B) AndAlso _
                    ReadSetting(PrecisionClockSettingType.CK_CONFIG_REG) = 1
            End Get
        End Property

        Public Overloads Function ReadSetting(ByVal type As PrecisionClockSettingType) As ULong
            Return ReadSetting(type.ToString)
        End Function

        Public Overloads Sub WriteSetting(ByVal type As PrecisionClockSettingType, ByVal value As Long)
            ' CULng throws OverflowException for a negative value.
            WriteSetting(type.ToString, CULng(value))
        End Sub

        Public Overloads Sub WriteSettingDecimalFormat(ByVal type As PrecisionClockSettingType, ByVal value As Decimal)
            WriteSettingDecimalFormat(type.ToString, value)
        End Sub

        Protected Overrides Sub WriteSettingDecimalFormat(ByVal settingName As String, ByVal settingValue As Decimal)
            ' CULng rounds a fractional Decimal to the nearest whole number, with ties going to
            ' the even one (2.5 becomes 2).
            WriteSetting(settingName, CULng(settingValue))
        End Sub

        Protected Overrides Function ReadSettingDecimalFormat(ByVal settingName As String) As Decimal
            Return ReadSetting(settingName)
        End Function

        ''' <summary>Writes every divider of the plan and the frame-sync and free-run bits.</summary>
        Public Sub SetFrequencies(ByVal plan As FrequencyPlanValuesM)
            ' Registers hold dividers with an offset: N1_HS and N2_HS minus 4, the others minus 1,
            ' so N1_HS = 5 is written as 1; GetFrequencies adds the same offsets back.
            WriteDivider(PrecisionClockSettingType.N1_HS, plan.N1_HS, 4)
            WriteDivider(PrecisionClockSettingType.NC1_LS, plan.NC1_LS, 1)
            WriteDivider(PrecisionClockSettingType.NC2_LS, plan.NC2_LS, 1)
            WriteDivider(PrecisionClockSettingType.NC3_LS, plan.NC3_LS, 1)
            WriteDivider(PrecisionClockSettingType.NC4_LS, plan.NC4_LS, 1)
            WriteDivider(PrecisionClockSettingType.NC5_LS, plan.NC5_LS, 1)
            WriteDivider(PrecisionClockSettingType.N2_HS, plan.N2_HS, 4)
            WriteDivider(PrecisionClockSettingType.N2_LS, plan.N2_LS, 1)
            WriteDivider(PrecisionClockSettingType.N31, plan.N31, 1)
            WriteDivider(PrecisionClockSettingType.N32, plan.N32, 1)
            ' In frame-sync mode N33 and N34 are written raw, with no offset, and GetFrequencies
            ' reads them back raw.
            If plan.useFSYNC Then
                ' CKIN3 and CKIN4 are frame-sync clocks: N33 and N34 hold CLKIN3RATE and CLKIN4RATE.
                WriteSetting(PrecisionClockSettingType.CLKIN3RATE, plan.N33)
                WriteSetting(PrecisionClockSettingType.CLKIN4RATE, plan.N34)
            Else
                WriteDivider(PrecisionClockSettingType.N33, plan.N33, 1)
                WriteDivider(PrecisionClockSettingType.N34, plan.N34, 1)
            End If
            ' Unlike the dividers, these two bits are written on every call, so a plan without
            ' frame sync or free run clears a bit that an earlier plan set.
            WriteSetting(PrecisionClockSettingType.FREE_RUN, If(plan.useFreeRun, 1, 0))
            WriteSetting(PrecisionClockSettingType.CK_CONFIG_REG, If(plan.useFSYNC, 1, 0))
        End Sub

        ''' <summary>A divider that the plan leaves at 0 (an input or output it does not use) is not written.</summary>
        Private Sub WriteDivider(ByVal type As PrecisionClockSettingType, ByVal value As Long, ByVal offset As Integer)
            ' Negative values are skipped along with 0.
            If value > 0 Then
                WriteSetting(type, value - offset)
            End If
        End Sub

        ''' <summary>
        ''' The plan that the registers hold for CKIN1 = finHz; the input and output ratios are
        ''' computed from the dividers when asked for, and are 1 / 1 otherwise.
        ''' </summary>
        Public Function GetFrequencies(ByVal finHz As Long, ByVal withInputRatios As Boolean, ByVal withOutputRatios As Boolean) As FrequencyPlanValuesM
            Dim plan As New FrequencyPlanValuesM
            With plan
                ' useFSYNC is read first because it decides below whether N33 and N34 come from
                ' the rate settings or the divider registers.
                .useNarrowband = IsNarrowband
                .useFSYNC = IsFsyncEnabled
                .useFreeRun = ReadSetting(PrecisionClockSettingType.FREE_RUN) = 1
                .N1_HS = ReadSetting(PrecisionClockSettingType.N1_HS) + 4
                .NC1_LS = ReadSetting(PrecisionClockSettingType.NC1_LS) + 1
                .NC2_LS = ReadSetting(PrecisionClockSettingType.NC2_LS) + 1
                .NC3_LS = ReadSetting(PrecisionClockSettingType.NC3_LS) + 1
                .NC4_LS = ReadSetting(PrecisionClockSettingType.NC4_LS) + 1
                .NC5_LS = ReadSetting(PrecisionClockSettingType.NC5_LS) + 1
                .N2_HS = ReadSetting(PrecisionClockSettingType.N2_HS) + 4
                .N2_LS = ReadSetting(PrecisionClockSettingType.N2_LS) + 1
                .N31 = ReadSetting(PrecisionClockSettingType.N31) + 1
                .N32 = ReadSetting(PrecisionClockSettingType.N32) + 1
                ' N1 is built with NC1_LS, so it is CKOUT1's total divider from fosc.
                .N1 = .N1_HS * .NC1_LS
                .N2 = .N2_HS * .N2_LS

                .fin1 = finHz
                ' Worked case: fin 19.44 MHz with N31 = 10 gives f3 = 1.944 MHz; with N2 = 2600,
                ' fosc = 5.0544 GHz.
                .f3 = finHz / .N31
                ' The unrounded fosc is kept locally so that every output is divided from the
                ' exact value; only plan.fosc is rounded to a Long.
                Dim fosc As Double = .f3 * .N2
                .fosc = CLng(Math.Round(fosc))
                ' CKIN2 is derived on the assumption that it reaches the same f3 through N32.
                .fin2 = CLng(Math.Round(.f3 * .N32))
                If .useFreeRun Then
                    ' In free run, the XA/XB frequency is reported as the CKIN2 value that was
                    ' just derived.
                    .xaxbFreq = .fin2
                End If
                If .useFSYNC Then
                    .N33 = ReadSetting(PrecisionClockSettingType.CLKIN3RATE)
                    .N34 = ReadSetting(PrecisionClockSettingType.CLKIN4RATE)
                Else
                    ' fin3 and fin4 are derived only here, so in frame-sync mode they keep their
                    ' default values.
                    .N33 = ReadSetting(PrecisionClockSettingType.N33) + 1
                    .N34 = ReadSetting(PrecisionClockSettingType.N34) + 1
                    .fin3 = CLng(Math.Round(.f3 * .N33))
                    .fin4 = CLng(Math.Round(.f3 * .N34))
                End If
                ' All outputs share N1_HS; for example, fosc 5.0544 GHz with N1_HS = 4 and NC1_LS
                ' = 8 gives CKOUT1 = 157.95 MHz.
                .fout1 = CLng(Math.Round(fosc / (.N1_HS * .NC1_LS)))
                .fout2 = CLng(Math.Round(fosc / (.N1_HS * .NC2_LS)))
                .fout3 = CLng(Math.Round(fosc / (.N1_HS * .NC3_LS)))
                .fout4 = CLng(Math.Round(fosc / (.N1_HS * .NC4_LS)))
                .fout5 = CLng(Math.Round(fosc / (.N1_HS * .NC5_LS)))

                ' CKOUT1 / CKIN1 = N2 / (N31 * N1)
                Dim g As Long = GCD.ComputeGCD_Iterative(.N2, .N31 * .N1)
                ' Continuing the example: N2 = 2600 and N31 * N1 = 320 have GCD 40, giving 65 / 8,
                ' and 19.44 MHz * 65 / 8 = 157.95 MHz.
                .numerator = .N2 \ g
                .denominator = .N31 * .N1 \ g

                .inputRatios = New RatioList(False)
                .outputRatios = New RatioList(True)
                If withInputRatios Then
                    ' CKINn / CKIN1 = N3n / N31, because every input divides down to the same f3.
                    .inputRatios.SetRatio(2, New Ratio(.N32, .N31))
                    If Not .useFSYNC Then
                        .inputRatios.SetRatio(3, New Ratio(.N33, .N31))
                        .inputRatios.SetRatio(4, New Ratio(.N34, .N31))
                    End If
                    .inputRatios.ReduceAll()
                End If
                If withOutputRatios Then
                    ' CKOUTn / CKOUT1 = NC1_LS / NCn_LS, because N1_HS is common to all outputs
                    ' and cancels.
                    .outputRatios.SetRatio(2, New Ratio(.NC1_LS, .NC2_LS))
                    .outputRatios.SetRatio(3, New Ratio(.NC1_LS, .NC3_LS))
                    .outputRatios.SetRatio(4, New Ratio(.NC1_LS, .NC4_LS))
                    ' With frame sync, FS_OUT is given relative to CKOUT2.
                    .outputRatios.SetRatio(5, New Ratio(If(.useFSYNC, .NC2_LS, .NC1_LS), .NC5_LS))
                    .outputRatios.ReduceAll()
                End If
            End With
            Return plan
        End Function
    End Class
End Namespace
