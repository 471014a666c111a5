Namespace FrequencyPlanner
    ''' <summary>One plan of a narrowband chip whose CKOUT1 comes near the wanted one (Hz; error in ppm).</summary>
    Public Class FrequencyPlanValuesInexact
        Public fin As Long
        Public foutUser As Double
        Public foutActual As Double
        Public foutError As Double
        Public f3 As Double
        Public fosc As Long
        Public N1 As Long
        Public N1_HS As Integer
        Public N2 As Long
        Public N2_HS As Integer
        Public N2_LS As Long
        Public N31 As Long
        Public NC1_LS As Long
        ''' <summary>The actual CKOUT1 to CKIN1 ratio, N2 / (N1 * N31), reduced.</summary>
        Public numerator As Long
        Public denominator As Long
    End Class

    Public Class FrequencyPlanListInexact
        Inherits FrequencyPlanList(Of FrequencyPlanValuesInexact)

        Friend Sub New(ByVal plans As IEnumerable(Of FrequencyPlanValuesInexact))
            MyBase.New(plans)
        End Sub

        Public Sub SaveToCSVFile(ByVal path As String)
            WriteCSV(path, "Error (ppm),Desired CKOUT1 (Hz),Actual CKOUT1 (Hz),CKIN1 (Hz),f3 (Hz),fosc (Hz),N1,N1_HS,NC1_LS,N2,N2_HS,N2_LS,N31", _
                Function(p) New Object() {p.foutError, p.foutUser, p.foutActual, p.fin, p.f3, p.fosc, p.N1, p.N1_HS, p.NC1_LS, p.N2, p.N2_HS, p.N2_LS, p.N31})
        End Sub
    End Class

    ''' <summary>
    ''' Plans for one input and one output of a narrowband chip where no exact plan exists:
    ''' CKOUT1 within MAXIMUM_FOUT_ERROR_PPM of fin * num / den, f3 at least MINIMUM_F3_LIMIT_HZ.
    ''' </summary>
    Public Class FrequencyPlanInexact
        Public Shared MAXIMUM_FOUT_ERROR_PPM As Double = 1
        Public Shared MINIMUM_F3_LIMIT_HZ As Double = 16000
        ''' <summary>Below this CKOUT1 the forms hold the f3 minimum at 16 kHz.</summary>
        Public Shared CROSS_OVER_FREQ_HZ As Long = 16000
        ''' <summary>
        ''' Bounds of the search, which walks N31 upward (f3 from its high end downward): N1 (or N2)
        ''' values tried for one N31, for all, and plans kept.
        ''' </summary>
        Private Const MAX_TRIES_PER_N3 As Long = 10000
        Private Const MAX_TRIES As Long = 2000000
        Private Const MAX_PLANS As Integer = 20000

        Public Function GetFrequencyPlans(ByVal fin As Long, ByVal num As Long, ByVal den As Long) As FrequencyPlanListInexact
            Dim found As New List(Of FrequencyPlanValuesInexact)
            If fin > 0 And num > 0 And den > 0 Then
                Dim fUser As Double = CDbl(fin) * num / den
                Dim f3Min As Double = Math.Max(MINIMUM_F3_LIMIT_HZ, Dividers.F3_MIN_NARROWBAND_HZ)
                Dim n3Low As Long = Math.Max(1, CLng(Math.Ceiling(fin / Dividers.F3_MAX_NARROWBAND_HZ)))
                Dim n3High As Long = Math.Min(CLng(Math.Floor(fin / f3Min)), Dividers.N3_MAX)
                Dim tries As Long = 0
                For N31 As Long = n3Low To n3High
                    If tries >= MAX_TRIES Or found.Count >= MAX_PLANS Then Exit For
                    tries += AddPlansForN3(fin, fUser, N31, found)
                Next
            End If
            Return New FrequencyPlanListInexact(found.OrderBy(Function(p) p.foutError))
        End Function

        ''' <summary>All plans with this N31: walks N1 or N2, whichever has fewer values in the fosc window.</summary>
        Private Shared Function AddPlansForN3(ByVal fin As Long, ByVal fUser As Double, ByVal N31 As Long, ByVal found As List(Of FrequencyPlanValuesInexact)) As Long
            Dim f3 As Double = CDbl(fin) / N31
            Dim tol As Double = MAXIMUM_FOUT_ERROR_PPM / 1000000.0
            Dim n1Low As Long = CLng(Math.Ceiling(Dividers.FOSC_MIN_HZ / (fUser * (1 + tol))))
            Dim n1High As Long = CLng(Math.Floor(Dividers.FOSC_MAX_HZ / (fUser * (1 - tol))))
            Dim n2Low As Long = CLng(Math.Ceiling(Dividers.FOSC_MIN_HZ / f3))
            Dim n2High As Long = CLng(Math.Floor(Dividers.FOSC_MAX_HZ / f3))
            Dim byN1 As Boolean = (n1High - n1Low) <= (n2High - n2Low)
            Dim low As Long = n1Low
            Dim high As Long = n1High
            If Not byN1 Then
                low = n2Low
                high = n2High
            End If
            high = Math.Min(high, low + MAX_TRIES_PER_N3 - 1)
            For x As Long = low To high
                ' the other divider that brings CKOUT1 nearest fUser: N2 = N1 * fUser / f3
                Dim y As Double = x * fUser / f3
                If Not byN1 Then y = x * f3 / fUser
                Dim yLow As Long = CLng(Math.Floor(y))
                For y2 As Long = yLow To yLow + 1
                    If byN1 Then
                        TryPlan(fin, fUser, N31, x, y2, found)
                    Else
                        TryPlan(fin, fUser, N31, y2, x, found)
                    End If
                Next
            Next
            Return Math.Max(0, high - low + 1)
        End Function

        Private Shared Sub TryPlan(ByVal fin As Long, ByVal fUser As Double, ByVal N31 As Long, ByVal N1 As Long, ByVal N2 As Long, _
                ByVal found As List(Of FrequencyPlanValuesInexact))
            If N1 < 1 Or N2 < 1 Then Return
            Dim fosc As Double = CDbl(fin) * N2 / N31
            If fosc < Dividers.FOSC_MIN_HZ Or fosc > Dividers.FOSC_MAX_HZ Then Return
            Dim fout As Double = fosc / N1
            Dim errPpm As Double = Math.Abs(fout - fUser) / fUser * 1000000.0
            If errPpm > MAXIMUM_FOUT_ERROR_PPM Then Return
            Dim n1hs, n2hs As Integer
            Dim nc1, n2ls As Long
            If Not Dividers.SplitN1(N1, n1hs, nc1) OrElse Not Dividers.SplitN2(N2, n2hs, n2ls) Then Return
            Dim p As New FrequencyPlanValuesInexact
            Dim g As Long = GCD.ComputeGCD_Iterative(N2, N1 * N31)
            p.fin = fin
            p.foutUser = fUser
            p.foutActual = fout
            p.foutError = errPpm
            p.f3 = CDbl(fin) / N31
            p.fosc = CLng(Math.Round(fosc))
            p.N1 = N1
            p.N1_HS = n1hs
            p.NC1_LS = nc1
            p.N2 = N2
            p.N2_HS = n2hs
            p.N2_LS = n2ls
            p.N31 = N31
            p.numerator = N2 \ g
            p.denominator = N1 * N31 \ g
            found.Add(p)
        End Sub

        ''' <summary>The first plan of each fosc, so the smallest error of each when the list is sorted.</summary>
        Public Function GetUniqueFoscValues(ByVal list As FrequencyPlanListInexact) As FrequencyPlanListInexact
            Dim seen As New HashSet(Of Long)
            Dim kept As New List(Of FrequencyPlanValuesInexact)
            For i As Integer = 0 To list.Count - 1
                If seen.Add(list.Item(i).fosc) Then kept.Add(list.Item(i))
            Next
            Return New FrequencyPlanListInexact(kept)
        End Function
    End Class
End Namespace
