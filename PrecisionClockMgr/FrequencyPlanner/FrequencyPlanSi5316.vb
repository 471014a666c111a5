Namespace FrequencyPlanner
    ''' <summary>
    ''' Plans the Si5316, whose FRQSEL[1:0] pins pick one of six CKIN1 bands and whose output equals
    ''' its input. Each band doubles the one below it, so N1 = 256 / 2^band keeps fosc = fin * N1 in
    ''' the same VCO window (4.96 to 5.70 GHz) for all six, and N3 = 16 * 2^band keeps f3 within the
    ''' narrowband window (1.21 to 1.39 MHz).
    ''' </summary>
    Public Class FrequencyPlanSi5316
        Friend Shared ReadOnly BAND_MIN_HZ() As Long = {19380000, 38750000, 77500000, 155000000, 310000000, 620000000}
        Friend Shared ReadOnly BAND_MAX_HZ() As Long = {22280000, 44560000, 89130000, 178250000, 356500000, 710000000}
        Friend Shared ReadOnly BAND_FRQSEL() As String = {"LL", "LM", "LH", "ML", "MM", "MH"}

        ''' <summary>Throws ArgumentOutOfRangeException for a frequency outside every band.</summary>
        Public Function FindSolution(ByVal finHz As Long) As FrequencyPlanValuesSi5316
            For band As Integer = 0 To BAND_FRQSEL.Length - 1
                If finHz >= BAND_MIN_HZ(band) And finHz <= BAND_MAX_HZ(band) Then
                    Dim plan As New FrequencyPlanValuesSi5316
                    plan.fin = finHz
                    plan.fout = finHz
                    plan.FRQSEL = BAND_FRQSEL(band)
                    plan.N3 = 16 << band
                    Dividers.SplitN1(256 >> band, plan.N1_HS, plan.NC1_LS)
                    Dividers.SplitN2((256 >> band) * plan.N3, plan.N2_HS, plan.N2_LS)
                    plan.f3 = finHz / plan.N3
                    plan.fosc = finHz * plan.N1_HS * plan.NC1_LS
                    Return plan
                End If
            Next
            Throw New ArgumentOutOfRangeException("finHz", finHz, "CKIN1 is outside every FRQSEL band of the Si5316.")
        End Function
    End Class
End Namespace
