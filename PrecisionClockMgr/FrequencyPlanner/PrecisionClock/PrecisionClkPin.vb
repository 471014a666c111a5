Imports MCUInterface
Imports FrequencyPlanner

Namespace PrecisionClock
    ''' <summary>
    ''' The clock chip's control pins (chipConfig.xml), driven by the board's CPLD: its registers
    ''' (pinRegMap.txt) on the board through PrecisionClkLowLevel when connected, in memory when not.
    ''' </summary>
    Public Class PrecisionClkPin
        Inherits DUTBasePin

        Friend Const PIN_MAP_RESOURCE As String = "PrecisionClock.pinRegMap.txt"
        Private Const LEVELS As String = "LMH"

        Private _chip As ChipTypeOption
        Private _lastSi5316 As FrequencyPlanValuesSi5316

        Public Sub New()
            MyBase.New(commonRoutines.Resource(PIN_MAP_RESOURCE), commonRoutines.Resource(PrecisionClk.CONFIGURATION_RESOURCE))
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

        ''' <summary>Only chips with a CK_CONF pin have frame synchronization.</summary>
        Public ReadOnly Property IsFsyncEnabled() As Boolean
            Get
                Return ContainsPin("CK_CONF") AndAlso GetPin("CK_CONF") = 1
            End Get
        End Property

        ''' <summary>Writes every register of the pin map, as the pins hold it, to the board.</summary>
        Public Sub WriteAllPins()
            For i As Integer = 0 To _map.Count - 1
                WriteRegister(_map.Address(i), _map.Register(i))
            Next
        End Sub

        ''' <summary>Sets BWSEL[1:0] to the code k, a base-3 number of the pin levels (L = 0, M = 1, H = 2).</summary>
        Public Sub SetBWSEL(ByVal k As Integer)
            SetPin("BWSEL", LEVELS.Chars(k \ 3) & LEVELS.Chars(k Mod 3))
        End Sub

        ''' <summary>The Si5316's FRQSEL[1:0] are the low two FRQSEL pins.</summary>
        Public Overloads Sub SetFrequencies(ByVal plan As FrequencyPlanValuesSi5316)
            SetPin("FRQSEL", "LL" & plan.FRQSEL)
            _lastSi5316 = plan
        End Sub

        Public Overloads Sub SetFrequencies(ByVal plan As FrequencyPlanValuesPin)
            SetPin("FRQTBL", plan.FRQTBL)
            SetPin("FRQSEL", plan.FRQSEL)
            If ContainsPin("CK_CONF") Then
                SetPin("CK_CONF", If(plan.useFSYNC, "1", "0"))
            End If
        End Sub

        ''' <summary>
        ''' The pins give the Si5316's input band; CKIN1 is the one last planned in that band, else
        ''' the lowest of the band.
        ''' </summary>
        Public Function GetFrequenciesSi5316() As FrequencyPlanValuesSi5316
            Dim frqsel As String = GetPinAsString("FRQSEL")
            Dim band As Integer = -1
            If frqsel.Length = 4 Then
                band = Array.IndexOf(FrequencyPlanSi5316.BAND_FRQSEL, frqsel.Substring(2))
            End If
            If band < 0 Then
                Throw New DUTException("GetFrequenciesSi5316: FRQSEL = " & frqsel & " selects no input band.")
            End If
            If _lastSi5316 IsNot Nothing AndAlso _lastSi5316.FRQSEL = FrequencyPlanSi5316.BAND_FRQSEL(band) Then
                Return New FrequencyPlanSi5316().FindSolution(_lastSi5316.fin)
            End If
            Return New FrequencyPlanSi5316().FindSolution(FrequencyPlanSi5316.BAND_MIN_HZ(band))
        End Function

        ''' <summary>The setting of the frequency table that FRQTBL and FRQSEL select.</summary>
        Public Function GetFrequencies() As FrequencyPlanValuesPin
            Dim frqtbl As String = GetPinAsString("FRQTBL")
            Dim frqsel As String = GetPinAsString("FRQSEL")
            Dim useFsync As Boolean = IsFsyncEnabled
            Dim planner As New FrequencyPlanPin(IsNarrowband)
            For Each type As FrequencyPlanPin.FrequencyTypeOption In [Enum].GetValues(GetType(FrequencyPlanPin.FrequencyTypeOption))
                For Each fin As Long In planner.GetInputFreqs(type)
                    For Each plan As FrequencyPlanValuesPin In planner.GetEntries(type, fin, useFsync)
                        If plan.FRQTBL = frqtbl And plan.FRQSEL = frqsel Then
                            Return plan
                        End If
                    Next
                Next
            Next
            Throw New DUTException("GetFrequencies: FRQTBL = " & frqtbl & " and FRQSEL = " & frqsel & " select no setting of the frequency table.")
        End Function
    End Class
End Namespace
