Imports PrecisionClock

Namespace FrequencyPlanner
    ''' <summary>
    ''' The clock frequency ranges of a chip. Narrowband chips take CKIN from 2 kHz, wideband chips
    ''' from 10 MHz, both up to 710 MHz; CKOUT runs from 2 kHz to 1417.5 MHz.
    ''' </summary>
    Public Class Range
        ''' <summary>
        ''' All five limits are in hertz and inclusive in Check. The chip picks one of the two CKIN
        ''' minimums, while the CKIN maximum and both CKOUT limits are the same for every chip.
        ''' </summary>
        Private Const CKIN_MIN_NARROWBAND_HZ As Long = 2000
        Private Const CKIN_MIN_WIDEBAND_HZ As Long = 10000000
        Private Const CKIN_MAX_HZ As Long = 710000000
        Private Const CKOUT_MIN_HZ As Long = 2000
        Private Const CKOUT_MAX_HZ As Long = 1417500000

        Private _useNarrowband As Boolean

        Public Sub New(ByVal chip As ChipTypeOption)
            ' Decided once here, so UseNarrowband keeps reporting the chip that was passed to the
            ' constructor.
            _useNarrowband = IsNarrowbandChip(chip)
        End Sub

        Public ReadOnly Property UseNarrowband() As Boolean
            Get
                Return _useNarrowband
            End Get
        End Property

        Private Shared Function IsNarrowbandChip(ByVal chip As ChipTypeOption) As Boolean
            ' Only the five chips listed count as wideband; every other ChipTypeOption value falls
            ' to Case Else and counts as narrowband.
            Select Case chip
                Case ChipTypeOption.LMK04816, ChipTypeOption.LMK04828B, ChipTypeOption.LMK01801, ChipTypeOption.LMK04820, ChipTypeOption.CDCM61001
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        Public Shared Function IsValidInputFrequency(ByVal chip As ChipTypeOption, ByVal isFrameSyncClock As Boolean, ByVal freqHz As Long) As Status
            Dim low As Long = CKIN_MIN_WIDEBAND_HZ
            ' Example: for LMK04816 the low bound stays 10 MHz, so 5000000 Hz fails with "The
            ' frequency 5 MHz must be between 10 MHz and 710 MHz."; for a narrowband chip the
            ' bound drops to 2 kHz and the same input passes.
            If IsNarrowbandChip(chip) Then low = CKIN_MIN_NARROWBAND_HZ
            Return Check(low, CKIN_MAX_HZ, freqHz)
        End Function

        Public Shared Function IsValidOutputFrequency(ByVal chip As ChipTypeOption, ByVal isFrameSyncClock As Boolean, ByVal checkFoscLimit As Boolean, ByVal freqHz As Long) As Status
            Return Check(CKOUT_MIN_HZ, CKOUT_MAX_HZ, freqHz)
        End Function

        Private Shared Function Check(ByVal low As Long, ByVal high As Long, ByVal freqHz As Long) As Status
            If freqHz < low Or freqHz > high Then
                Return New Status(False, "The frequency " & MHz(freqHz) & " must be between " & MHz(low) & " and " & MHz(high) & ".")
            End If
            ' A passing check carries an empty feedback string, so callers should test isFine
            ' rather than the text.
            Return New Status(True, "")
        End Function

        ''' <summary>
        ''' The Long arguments widen to Double. Values are shown in megahertz with up to six
        ''' decimals and the invariant decimal point, so 2000 gives "0.002 MHz" and 1417500000 gives
        ''' "1417.5 MHz" in any culture.
        ''' </summary>
        Private Shared Function MHz(ByVal hz As Double) As String
            Return (hz / 1000000).ToString("0.######", Globalization.CultureInfo.InvariantCulture) & " MHz"
        End Function
    End Class
End Namespace
