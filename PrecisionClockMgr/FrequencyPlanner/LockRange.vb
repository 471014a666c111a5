Namespace FrequencyPlanner
    ''' <summary>
    ''' Estimates how far the clocks of a plan can move while the dividers stay as they are: all of
    ''' them scale with fosc, which must stay inside the VCO window. For the Si5316 the window is its
    ''' FRQSEL band instead.
    ''' </summary>
    Public Class LockRange
        ''' <summary>Each plan carries what its chip needs (band, dividers), so the chip adds nothing.</summary>
        Public Sub New(ByVal chipType As PrecisionClock.ChipTypeOption)
        End Sub

        Public Function FindRange(ByVal inputCount As Integer, ByVal outputCount As Integer, ByVal plan As FrequencyPlanValuesM) As String
            Dim fin() As Long = {plan.fin1, plan.fin2, plan.fin3, plan.fin4}
            Dim fout() As Long = {plan.fout1, plan.fout2, plan.fout3, plan.fout4, plan.fout5}
            Dim low As Double = Dividers.FOSC_MIN_HZ / plan.fosc
            Dim high As Double = Dividers.FOSC_MAX_HZ / plan.fosc
            Dim text As String = ""
            For n As Integer = 1 To Math.Min(inputCount, fin.Length)
                text &= WriteLine("CKIN" & n, fin(n - 1), low, high)
            Next
            For n As Integer = 1 To Math.Min(outputCount, fout.Length)
                text &= WriteLine("CKOUT" & n, fout(n - 1), low, high)
            Next
            Return Write(text, low, high)
        End Function

        Public Function FindRange(ByVal plan As FrequencyPlanValuesPin) As String
            Dim low As Double = Dividers.FOSC_MIN_HZ / plan.fosc
            Dim high As Double = Dividers.FOSC_MAX_HZ / plan.fosc
            Return Write(WriteLine("CKIN", plan.fin, low, high) & WriteLine("CKOUT", plan.fout, low, high), low, high)
        End Function

        Public Function FindRange(ByVal plan As FrequencyPlanValuesSi5316) As String
            Dim band As Integer = Array.IndexOf(FrequencyPlanSi5316.BAND_FRQSEL, plan.FRQSEL)
            Dim low As Double = FrequencyPlanSi5316.BAND_MIN_HZ(band) / plan.fin
            Dim high As Double = FrequencyPlanSi5316.BAND_MAX_HZ(band) / plan.fin
            Return Write(WriteLine("CKIN1", plan.fin, low, high) & WriteLine("CKOUT1", plan.fout, low, high), low, high)
        End Function

        Private Shared Function WriteLine(ByVal name As String, ByVal nominalHz As Long, ByVal low As Double, ByVal high As Double) As String
            Return "  " & name & ": " & (nominalHz * low / 1000000).ToString("f6") & " to " & _
                (nominalHz * high / 1000000).ToString("f6") & " MHz" & vbNewLine
        End Function

        Private Shared Function Write(ByVal lines As String, ByVal low As Double, ByVal high As Double) As String
            Return "Estimated Lock Range" & vbNewLine & lines & _
                "  Offset from nominal: " & ((low - 1) * 100).ToString("+0.00;-0.00") & " % to " & _
                ((high - 1) * 100).ToString("+0.00;-0.00") & " %" & vbNewLine & vbNewLine
        End Function
    End Class
End Namespace
