Namespace FrequencyPlanner
    ''' <summary>A free-run plan: exact on CKIN1, and the XA-XB crystal as CKIN2 through N32.</summary>
    Public Class FrequencyPlanValuesFreeRun
        Inherits FrequencyPlanValuesInexact
        ''' <summary>foutActual / xaxbFreq.</summary>
        Public ratio As Double
        Public xaxbFreq As Double
        Public N32 As Long
    End Class

    Public Class FrequencyPlanListFreeRun
        Inherits FrequencyPlanList(Of FrequencyPlanValuesFreeRun)

        Friend Sub New(ByVal plans As IEnumerable(Of FrequencyPlanValuesFreeRun))
            MyBase.New(plans)
        End Sub

        Public Sub SaveToCSVFile(ByVal path As String)
            WriteCSV(path, "Error (ppm),Actual CKOUT1 / XA-XB,XA-XB (Hz),Desired CKOUT1 (Hz),Actual CKOUT1 (Hz),CKIN1 (Hz),f3 (Hz),fosc (Hz),N1,N1_HS,NC1_LS,N2,N2_HS,N2_LS,N31,N32", _
                Function(p) New Object() {p.foutError, p.ratio, p.xaxbFreq, p.foutUser, p.foutActual, p.fin, p.f3, p.fosc, p.N1, p.N1_HS, p.NC1_LS, p.N2, p.N2_HS, p.N2_LS, p.N31, p.N32})
        End Sub
    End Class

    ''' <summary>
    ''' Free-run plans: the exact plans for CKIN1 (one input, one output, narrowband), with the XA-XB
    ''' crystal entering as CKIN2 through N32 = XA-XB / f3 rounded; the error is that of CKOUT1 while
    ''' the PLL runs on the crystal, against the wanted CKOUT1.
    ''' </summary>
    Public Class FrequencyPlanFreeRun
        Public Enum XAXBFreqBandType
            _163_to_180
            _109_to_125_point_5
            _55_to_61
            _37_to_41
        End Enum

        Public Shared MAXIMUM_FOUT_ERROR_PPM As Double = 1
        Public Shared MINIMUM_F3_LIMIT_HZ As Double = 16000

        ''' <summary>A crystal of exactly xaxbHz.</summary>
        Public Function GetFrequencyPlans(ByVal xaxbHz As Double, ByVal fin As Long, ByVal num As Long, ByVal den As Long) As FrequencyPlanListFreeRun
            Return Search(fin, num, den, Function(f3 As Double) xaxbHz)
        End Function

        ''' <summary>
        ''' A crystal anywhere in the band: each plan takes the whole multiple of f3 nearest the
        ''' middle of the band as the crystal, so CKOUT1 is exact in free run too.
        ''' </summary>
        Public Function GetFrequencyPlansXAXBRange(ByVal band As XAXBFreqBandType, ByVal fin As Long, ByVal num As Long, ByVal den As Long) As FrequencyPlanListFreeRun
            Dim low, high As Double
            Select Case band
                Case XAXBFreqBandType._163_to_180
                    low = 163000000.0 : high = 180000000.0
                Case XAXBFreqBandType._109_to_125_point_5
                    low = 109000000.0 : high = 125500000.0
                Case XAXBFreqBandType._55_to_61
                    low = 55000000.0 : high = 61000000.0
                Case Else
                    low = 37000000.0 : high = 41000000.0
            End Select
            Return Search(fin, num, den, _
                Function(f3 As Double)
                    Dim x As Double = f3 * Math.Round((low + high) / 2 / f3)
                    If x > high Then x -= f3
                    If x < low Then x += f3
                    Return x
                End Function)
        End Function

        ''' <summary>
        ''' Locked, CKOUT1 = f3 * N2 / N1 exactly; in free run f3 becomes XA-XB / N32, so the error
        ''' depends on f3 alone. The search is bounded to 100 N1 values and 1000 plans for each.
        ''' </summary>
        Private Function Search(ByVal fin As Long, ByVal num As Long, ByVal den As Long, ByVal crystal As Func(Of Double, Double)) As FrequencyPlanListFreeRun
            Dim found As New List(Of FrequencyPlanValuesFreeRun)
            Dim fp As New FrequencyPlanMultiple
            fp.N1_MAX_FIND = 100
            fp.N2_MAX_FIND = 1000
            Dim exact As FrequencyPlanListM = fp.FindDividers(fin, num, den, True, False, New RatioList(False), New RatioList(True), _
                Math.Max(MINIMUM_F3_LIMIT_HZ, Dividers.F3_MIN_NARROWBAND_HZ), _
                Function(f3 As Double) ErrorPpm(crystal(f3), f3) <= MAXIMUM_FOUT_ERROR_PPM)
            For i As Integer = 0 To exact.Count - 1
                Dim m As FrequencyPlanValuesM = exact.Item(i)
                Dim xaxb As Double = crystal(m.f3)
                Dim p As New FrequencyPlanValuesFreeRun
                p.fin = fin
                p.foutUser = CDbl(fin) * m.numerator / m.denominator
                p.N32 = N32For(xaxb, m.f3)
                p.foutActual = xaxb / p.N32 * m.N2 / m.N1
                p.foutError = ErrorPpm(xaxb, m.f3)
                p.f3 = m.f3
                p.fosc = m.fosc
                p.N1 = m.N1
                p.N1_HS = m.N1_HS
                p.NC1_LS = m.NC1_LS
                p.N2 = m.N2
                p.N2_HS = m.N2_HS
                p.N2_LS = m.N2_LS
                p.N31 = m.N31
                p.numerator = m.numerator
                p.denominator = m.denominator
                p.xaxbFreq = xaxb
                p.ratio = p.foutActual / xaxb
                found.Add(p)
            Next
            Return New FrequencyPlanListFreeRun(found.OrderBy(Function(p) p.foutError))
        End Function

        Private Shared Function N32For(ByVal xaxb As Double, ByVal f3 As Double) As Long
            Return Math.Max(1, CLng(Math.Round(xaxb / f3)))
        End Function

        ''' <summary>The CKOUT1 error in free run: XA-XB / N32 against f3, in ppm (N32 above 2^19 never fits).</summary>
        Private Shared Function ErrorPpm(ByVal xaxb As Double, ByVal f3 As Double) As Double
            Dim n32 As Long = N32For(xaxb, f3)
            If n32 > Dividers.N3_MAX Then Return Double.MaxValue
            Return Math.Abs(xaxb / n32 / f3 - 1) * 1000000.0
        End Function
    End Class
End Namespace
