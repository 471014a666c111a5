Namespace FrequencyPlanner
    ''' <summary>
    ''' Finds the loop bandwidths of a plan. Each BWSEL step halves the loop gain, which also grows
    ''' with the VCO frequency: f3dB = BW0 * (fosc / FOSC_REF_HZ) / 2^shift. A bandwidth is offered
    ''' only inside the chip's range (narrowband 60 Hz to 8.4 kHz, wideband 30 kHz to 1.3 MHz) and
    ''' no higher than f3 / 10, so that the loop stays slow against its phase detector.
    ''' </summary>
    Public Class LoopBandwidth
        Private Const FOSC_REF_HZ As Double = 5000000000.0
        Private Const NARROWBAND_BW0_HZ As Double = 1000000
        Private Const NARROWBAND_MIN_HZ As Double = 60
        Private Const NARROWBAND_MAX_HZ As Double = 8400
        Private Const WIDEBAND_BW0_HZ As Double = 1250000
        Private Const WIDEBAND_MIN_HZ As Double = 30000
        Private Const WIDEBAND_MAX_HZ As Double = 1300000
        ' BWSEL_REG takes 0 to 15; the BWSEL[1:0] pins take nine codes, which start at shift 6 on
        ' narrowband chips and at shift 0 on wideband chips.
        Private Const REGISTER_CODES As Integer = 16
        Private Const PIN_CODES As Integer = 9
        Private Const NARROWBAND_PIN_SHIFT As Integer = 6
        Private Const PIN_LEVELS As String = "LMH"

        ''' <summary>Each plan carries what its chip needs (band, dividers), so the chip adds nothing.</summary>
        Public Sub New(ByVal chipType As PrecisionClock.ChipTypeOption)
        End Sub

        Public Function CalculateBandwidths(ByVal plan As FrequencyPlanValuesM) As LoopBandwidthValues
            Return Calculate(plan.fosc, plan.f3, plan.useNarrowband, False)
        End Function

        Public Function CalculateBandwidths(ByVal plan As FrequencyPlanValuesPin) As LoopBandwidthValues
            Return Calculate(plan.fosc, plan.f3, plan.useNarrowband, True)
        End Function

        Public Function CalculateBandwidths(ByVal plan As FrequencyPlanValuesSi5316) As LoopBandwidthValues
            Return Calculate(plan.fosc, plan.f3, True, True)
        End Function

        Private Function Calculate(ByVal fosc As Double, ByVal f3 As Double, ByVal narrowband As Boolean, ByVal byPins As Boolean) As LoopBandwidthValues
            Dim values As New LoopBandwidthValues
            Dim bw0 As Double = WIDEBAND_BW0_HZ
            Dim minHz As Double = WIDEBAND_MIN_HZ
            Dim maxHz As Double = Math.Min(WIDEBAND_MAX_HZ, f3 / 10)
            Dim codes As Integer = REGISTER_CODES
            Dim shift As Integer = 0
            If narrowband Then
                bw0 = NARROWBAND_BW0_HZ
                minHz = NARROWBAND_MIN_HZ
                maxHz = Math.Min(NARROWBAND_MAX_HZ, f3 / 10)
            End If
            If byPins Then
                codes = PIN_CODES
                If narrowband Then shift = NARROWBAND_PIN_SHIFT
            End If

            For k As Integer = 0 To codes - 1
                Dim f3db As Double = Math.Round(bw0 * (fosc / FOSC_REF_HZ) / 2 ^ (k + shift))
                If f3db >= minHz And f3db <= maxHz Then
                    If byPins Then
                        values.Add(k, f3db, PIN_LEVELS.Substring(k \ 3, 1) & PIN_LEVELS.Substring(k Mod 3, 1))
                    Else
                        values.Add(k, f3db, "")
                    End If
                End If
            Next
            Return values
        End Function
    End Class
End Namespace
