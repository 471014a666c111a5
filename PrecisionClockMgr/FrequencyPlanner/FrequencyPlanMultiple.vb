Namespace FrequencyPlanner
    ''' <summary>
    ''' Exact divider plans for up to four inputs and five outputs: CKOUT1 = fin * num / den
    ''' exactly, every input reaches the same f3 through a whole N3n, every output divides fosc by
    ''' N1_HS and its own NCn_LS.
    ''' </summary>
    Public Class FrequencyPlanMultiple
        ''' <summary>How many N1 values (fosc from its low end upward) the search tries.</summary>
        Public N1_MAX_FIND As Integer = 10000
        ''' <summary>How many plans (N2 values, f3 from its low end upward) each N1 gives at most.</summary>
        Public N2_MAX_FIND As Integer = 100

        Public Function FindDividers(ByVal fin As Long, ByVal num As Long, ByVal den As Long, _
                ByVal useNarrowband As Boolean, ByVal useFsync As Boolean, _
                ByVal inputRatios As RatioList, ByVal outputRatios As RatioList) As FrequencyPlanListM
            Dim f3Min As Double = Dividers.F3_MIN_WIDEBAND_HZ
            If useNarrowband Then f3Min = Dividers.F3_MIN_NARROWBAND_HZ
            Return FindDividers(fin, num, den, useNarrowband, useFsync, inputRatios, outputRatios, f3Min, Nothing)
        End Function

        ''' <summary>
        ''' The search with f3 at least f3Min, keeping only the plans whose f3 keepF3 accepts (the
        ''' free-run planner raises the minimum and filters on the crystal).
        ''' </summary>
        Friend Function FindDividers(ByVal fin As Long, ByVal num As Long, ByVal den As Long, _
                ByVal useNarrowband As Boolean, ByVal useFsync As Boolean, _
                ByVal inputRatios As RatioList, ByVal outputRatios As RatioList, ByVal f3Min As Double, _
                ByVal keepF3 As Func(Of Double, Boolean)) As FrequencyPlanListM
            Dim list As New FrequencyPlanListM
            If fin <= 0 Or num <= 0 Or den <= 0 Then Return list
            Dim g As Long = GCD.ComputeGCD_Iterative(num, den)
            num \= g
            den \= g

            ' With frame sync, CKIN3 and CKIN4 are frame-sync clocks set by CLKINnRATE, not N3n.
            Dim lastInput As Integer = 4
            If useFsync Then lastInput = 2
            Dim inA(4), inB(4), outC(5), outD(5) As Long
            For n As Integer = 2 To 5
                If n <= lastInput AndAlso Not Reduced(inputRatios.GetRatio(n), inA(n), inB(n)) Then Return list
                If Not Reduced(outputRatios.GetRatio(n), outC(n), outD(n)) Then Return list
            Next

            Dim fout1 As Double = CDbl(fin) * num / den
            Dim f3Max As Double = fin
            If useNarrowband Then f3Max = Dividers.F3_MAX_NARROWBAND_HZ

            Dim n1Low As Long = CLng(Math.Ceiling(Dividers.FOSC_MIN_HZ / fout1))
            Dim n1High As Long = CLng(Math.Min(Math.Floor(Dividers.FOSC_MAX_HZ / fout1), Dividers.HS_MAX * Dividers.LS_MAX))
            Dim n1Tried As Integer = 0
            Dim nc(5) As Long

            For N1 As Long = n1Low To n1High
                If n1Tried >= N1_MAX_FIND Then Exit For
                Dim n1hs As Integer = SplitN1WithOutputs(N1, outC, outD, useFsync, nc)
                If n1hs = 0 Then Continue For
                n1Tried += 1

                ' N2 / N31 = num * N1 / den = p / q, so N2 = m * p and N31 = m * q.
                Dim gq As Long = GCD.ComputeGCD_Iterative(N1, den)
                Dim p As Long = num * (N1 \ gq)
                Dim q As Long = den \ gq
                If q > Dividers.N3_MAX Or p > Dividers.HS_MAX * Dividers.LS_MAX Then Continue For

                ' Each input needs N3n = N31 * a / b whole, so m steps by the part of b that q lacks.
                Dim mStep As Long = 1
                For n As Integer = 2 To lastInput
                    Dim s As Long = inB(n) \ GCD.ComputeGCD_Iterative(inB(n), q)
                    mStep = (mStep \ GCD.ComputeGCD_Iterative(mStep, s)) * s
                    If mStep > Dividers.N3_MAX Then Exit For
                Next
                If mStep > Dividers.N3_MAX Then Continue For

                Dim mLow As Long = Math.Max(1, CLng(Math.Ceiling(fin / (q * f3Max))))
                Dim mHigh As Long = CLng(Math.Floor(fin / (q * f3Min)))
                mHigh = Math.Min(mHigh, Dividers.N3_MAX \ q)
                mHigh = Math.Min(mHigh, Dividers.HS_MAX * Dividers.LS_MAX \ p)
                mHigh = (mHigh \ mStep) * mStep

                Dim found As Integer = 0
                Dim m As Long = mHigh
                While m >= mLow And found < N2_MAX_FIND
                    Dim N31 As Long = m * q
                    Dim n2hs As Integer
                    Dim n2ls As Long
                    If Dividers.SplitN2(m * p, n2hs, n2ls) AndAlso InputDividersFit(N31, inA, inB, lastInput) _
                            AndAlso (keepF3 Is Nothing OrElse keepF3(CDbl(fin) / N31)) Then
                        list.Add(MakePlan(fin, num, den, N1, n1hs, nc, m * p, n2hs, n2ls, N31, inA, inB, lastInput, _
                            useNarrowband, useFsync, inputRatios, outputRatios))
                        found += 1
                    End If
                    m -= mStep
                End While
            Next
            Return list
        End Function

        ''' <summary>The ratio in lowest terms; False unless both parts are positive.</summary>
        Private Shared Function Reduced(ByVal r As Ratio, ByRef a As Long, ByRef b As Long) As Boolean
            If r.Numerator <= 0 Or r.Denominator <= 0 Then Return False
            Dim g As Long = GCD.ComputeGCD_Iterative(r.Numerator, r.Denominator)
            a = r.Numerator \ g
            b = r.Denominator \ g
            Return True
        End Function

        ''' <summary>
        ''' The highest N1_HS for which NC1_LS and every other NCn_LS are legal (with frame sync,
        ''' NC5_LS = NC2_LS * d5 / c5 only has to be whole); 0 if none. Fills nc(1..5).
        ''' </summary>
        Private Shared Function SplitN1WithOutputs(ByVal N1 As Long, ByVal outC() As Long, ByVal outD() As Long, _
                ByVal useFsync As Boolean, ByVal nc() As Long) As Integer
            For hs As Integer = Dividers.HS_MAX To Dividers.HS_MIN Step -1
                If N1 Mod hs <> 0 Then Continue For
                nc(1) = N1 \ hs
                If Not Dividers.IsLegalLS(nc(1)) Then Continue For
                Dim ok As Boolean = True
                For n As Integer = 2 To 5
                    Dim baseLS As Long = nc(1)
                    If useFsync And n = 5 Then baseLS = nc(2)
                    If (baseLS * outD(n)) Mod outC(n) <> 0 Then
                        ok = False
                        Exit For
                    End If
                    nc(n) = baseLS * outD(n) \ outC(n)
                    If Not (useFsync And n = 5) AndAlso Not Dividers.IsLegalLS(nc(n)) Then
                        ok = False
                        Exit For
                    End If
                Next
                If ok Then Return hs
            Next
            Return 0
        End Function

        Private Shared Function InputDividersFit(ByVal N31 As Long, ByVal inA() As Long, ByVal inB() As Long, ByVal lastInput As Integer) As Boolean
            For n As Integer = 2 To lastInput
                Dim n3 As Long = (N31 \ inB(n)) * inA(n)
                If n3 < 1 Or n3 > Dividers.N3_MAX Then Return False
            Next
            Return True
        End Function

        Private Shared Function MakePlan(ByVal fin As Long, ByVal num As Long, ByVal den As Long, _
                ByVal N1 As Long, ByVal n1hs As Integer, ByVal nc() As Long, _
                ByVal N2 As Long, ByVal n2hs As Integer, ByVal n2ls As Long, ByVal N31 As Long, _
                ByVal inA() As Long, ByVal inB() As Long, ByVal lastInput As Integer, _
                ByVal useNarrowband As Boolean, ByVal useFsync As Boolean, _
                ByVal inputRatios As RatioList, ByVal outputRatios As RatioList) As FrequencyPlanValuesM
            Dim plan As New FrequencyPlanValuesM
            Dim fosc As Double = CDbl(fin) * N2 / N31
            Dim n3(4) As Long
            Dim fins(4) As Long
            n3(1) = N31
            fins(1) = fin
            For n As Integer = 2 To lastInput
                n3(n) = (N31 \ inB(n)) * inA(n)
                fins(n) = CLng(Math.Round(CDbl(fin) * inA(n) / inB(n)))
            Next
            With plan
                .inputRatios = inputRatios.Clone
                .outputRatios = outputRatios.Clone
                .numerator = num
                .denominator = den
                .fin1 = fins(1)
                .fin2 = fins(2)
                .fin3 = fins(3)
                .fin4 = fins(4)
                .fosc = CLng(Math.Round(fosc))
                .f3 = CDbl(fin) / N31
                .N1 = N1
                .N1_HS = n1hs
                .N2 = N2
                .N2_HS = n2hs
                .N2_LS = n2ls
                .N31 = n3(1)
                .N32 = n3(2)
                .N33 = n3(3)
                .N34 = n3(4)
                .NC1_LS = nc(1)
                .NC2_LS = nc(2)
                .NC3_LS = nc(3)
                .NC4_LS = nc(4)
                .NC5_LS = nc(5)
                .fout1 = CLng(Math.Round(fosc / (n1hs * nc(1))))
                .fout2 = CLng(Math.Round(fosc / (n1hs * nc(2))))
                .fout3 = CLng(Math.Round(fosc / (n1hs * nc(3))))
                .fout4 = CLng(Math.Round(fosc / (n1hs * nc(4))))
                .fout5 = CLng(Math.Round(fosc / (n1hs * nc(5))))
                .useFSYNC = useFsync
                .useNarrowband = useNarrowband
            End With
            Return plan
        End Function
    End Class
End Namespace
