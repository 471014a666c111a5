Imports Xunit
Imports FrequencyPlanner
Imports PrecisionClock

''' <summary>
''' The core planners, checked by recomputing every clock from the dividers. One class, since the
''' inexact and free-run limits are Shared.
''' </summary>
Public Class PlannerCoreTests
    ''' <summary>
    ''' CKIN1 frequency (19.44 MHz) for every plan in this class.
    ''' </summary>
    Private Const FIN As Long = 19440000

    ''' <summary>The divider and oscillator limits every plan keeps.</summary>
    Private Shared Sub AssertLimits(ByVal n1hs As Integer, ByVal nc1 As Long, ByVal n2hs As Integer, ByVal n2ls As Long, _
            ByVal n1 As Long, ByVal n2 As Long, ByVal n31 As Long, ByVal fosc As Long)
        ' The high-speed dividers take 4 to 11. NC1_LS may be 1 or even, N2_LS must be even, and
        ' both go up to 2^20. N31 goes up to 2^19, and fosc must be between 4.85 and 5.67 GHz.
        Assert.InRange(n1hs, 4, 11)
        Assert.True(nc1 = 1 Or (nc1 Mod 2 = 0 And nc1 <= 1048576), "NC1_LS " & nc1)
        Assert.InRange(n2hs, 4, 11)
        Assert.True(n2ls Mod 2 = 0 And n2ls <= 1048576, "N2_LS " & n2ls)
        Assert.Equal(n1, n1hs * nc1)
        Assert.Equal(n2, n2hs * n2ls)
        Assert.InRange(n31, 1L, 524288L)
        Assert.InRange(fosc, 4850000000L, 5670000000L)
    End Sub

    ''' <summary>
    ''' Runs FrequencyPlanMultiple.FindDividers from FIN with the ratio num / den, using the
    ''' narrowband flag that Range reports for ChipTypeOption.Si5368. It sorts the result so that f3
    ''' ascends.
    ''' </summary>
    Private Shared Function FindExact(ByVal num As Long, ByVal den As Long, ByVal useFsync As Boolean, _
            ByVal rin As RatioList, ByVal rout As RatioList) As FrequencyPlanListM
        Dim fp As New FrequencyPlanMultiple
        ' Both search limits are set on the instance before FindDividers is called.
        fp.N1_MAX_FIND = 10000
        fp.N2_MAX_FIND = 100
        Dim list As FrequencyPlanListM = fp.FindDividers(FIN, num, den, New Range(ChipTypeOption.Si5368).UseNarrowband, useFsync, rin, rout)
        ' Tests rely on this order: item 0 is the plan with the lowest f3.
        list.Sortf3Ascending()
        Return list
    End Function

    <Fact> Public Sub ExactPlanReproducesCkout1AndKeepsLimits()
        ' A ratio of 8 / 1 asks for CKOUT1 = 8 * 19.44 MHz = 155.52 MHz, with every other input
        ' and output left at its default ratio.
        Dim list As FrequencyPlanListM = FindExact(8, 1, False, New RatioList(False), New RatioList(True))

        Assert.True(list.Count > 0)
        For i As Integer = 0 To list.Count - 1
            Dim p As FrequencyPlanValuesM = list.Item(i)
            ' fout1 = fin * N2 / (N1 * N31), exactly 155.52 MHz
            Assert.Equal(155520000L * p.N1 * p.N31, FIN * p.N2)
            Assert.Equal(155520000L, p.fout1)
            AssertLimits(p.N1_HS, p.NC1_LS, p.N2_HS, p.N2_LS, p.N1, p.N2, p.N31, p.fosc)
            ' Plans from the narrowband search keep f3 between 2 kHz and 2 MHz.
            Assert.InRange(p.f3, 2000.0, 2000000.0)
            ' f3 must not fall from one plan to the next, because of Sortf3Ascending.
            If i > 0 Then Assert.True(list.Item(i - 1).f3 <= p.f3)
        Next
    End Sub

    <Fact> Public Sub ExactPlanWithMoreInputsAndOutputs()
        Dim rin As New RatioList(False)
        ' 8 / 2 becomes 4 / 1 after ReduceAll, so CKIN2 = 77.76 MHz and CKIN3 = 9.72 MHz.
        rin.SetRatio(2, New Ratio(8, 2))
        rin.SetRatio(3, New Ratio(1, 2))
        rin.ReduceAll()
        Dim rout As New RatioList(True)
        ' CKOUT2 = 38.88 MHz and CKOUT3 = 77.76 MHz. Outputs 4 and 5 keep 1 / 1.
        rout.SetRatio(2, New Ratio(1, 4))
        rout.SetRatio(3, New Ratio(1, 2))
        rout.ReduceAll()

        Dim list As FrequencyPlanListM = FindExact(8, 1, False, rin, rout)

        Assert.True(list.Count > 0)
        For i As Integer = 0 To list.Count - 1
            Dim p As FrequencyPlanValuesM = list.Item(i)
            ' every input reaches the same f3: fin_n / N3n = fin / N31
            Assert.Equal(FIN * 4 * p.N31, FIN * p.N32)
            ' FIN \ 2 is exact because 19,440,000 is even. CKIN4 keeps 1 / 1, so N34 must equal
            ' N31.
            Assert.Equal((FIN \ 2) * p.N31, FIN * p.N33)
            Assert.Equal(p.N31, p.N34)
            ' outputs share N1_HS: fout_n = fosc / (N1_HS * NCn_LS)
            Assert.Equal(p.NC1_LS * 4, p.NC2_LS)
            Assert.Equal(p.NC1_LS * 2, p.NC3_LS)
            Assert.Equal(155520000L \ 4, p.fout2)
            Assert.Equal(FIN * 4, p.fin2)
            Assert.Equal("4 / 1", p.inputRatios.GetRatio(2).ToString)
            ' Output 5 was never set and reads back as the default 1 / 1.
            Assert.Equal("1 / 1", p.outputRatios.GetRatio(5).ToString)
        Next
    End Sub

    <Fact> Public Sub FrameSyncOutputFollowsCkout2()
        Dim rout As New RatioList(True)
        rout.SetRatio(2, New Ratio(1, 2))
        rout.SetRatio(5, New Ratio(1, 20000))

        Dim list As FrequencyPlanListM = FindExact(8, 1, True, New RatioList(False), rout)

        Assert.True(list.Count > 0)
        Dim p As FrequencyPlanValuesM = list.Item(0)
        Assert.True(p.useFSYNC)
        ' FS_OUT = CKOUT2 / 20000; NC5_LS may exceed the 2^20 of the other outputs
        Assert.Equal(p.NC2_LS * 20000, p.NC5_LS)
        ' 155,520,000 / 2 / 20,000 = 3,888 Hz, a whole number, so CLng loses nothing.
        Assert.Equal(CLng(155520000L / 2 / 20000), p.fout5)
    End Sub

    <Fact> Public Sub NoExactPlanGivesAnEmptyList()
        ' 155.520001 MHz from 19.44 MHz needs N31 * N1 a multiple of 19440000
        Assert.Equal(0, FindExact(155520001, 19440000, False, New RatioList(False), New RatioList(True)).Count)
        ' CKOUT2 = CKOUT1 * 255 / 238 needs NC1_LS a multiple of 255, far below this fosc
        Dim rout As New RatioList(True)
        rout.SetRatio(2, New Ratio(255, 238))
        Assert.Equal(0, FindExact(8, 1, False, New RatioList(False), rout).Count)
    End Sub

    <Fact> Public Sub InexactPlansStayWithinTheLimitsSmallestErrorFirst()
        ' These are Shared, so they must be set before GetFrequencyPlans runs and stay set for
        ' later tests. Every plan below is checked against both: at most 1 ppm error and f3 of at
        ' least 16 kHz.
        FrequencyPlanInexact.MAXIMUM_FOUT_ERROR_PPM = 1
        FrequencyPlanInexact.MINIMUM_F3_LIMIT_HZ = 16000
        Dim fp As New FrequencyPlanInexact
        ' The target is 19.44 MHz * 155,520,001 / 19,440,000 = 155,520,001 Hz, which has no exact
        ' plan.
        Dim list As FrequencyPlanListInexact = fp.GetFrequencyPlans(FIN, 155520001, 19440000)

        Assert.True(list.Count > 0)
        For i As Integer = 0 To list.Count - 1
            Dim p As FrequencyPlanValuesInexact = list.Item(i)
            ' The actual output is rebuilt from the dividers as FIN * N2 / (N1 * N31).
            Dim fout As Double = CDbl(FIN) * p.N2 / (p.N1 * p.N31)
            Assert.Equal(fout, p.foutActual, 3)
            ' The error is in ppm of the target. For example, 1 ppm of 155.520001 MHz is about
            ' 155.5 Hz.
            Assert.Equal(Math.Abs(fout - 155520001.0) / 155520001.0 * 1000000.0, p.foutError, 6)
            Assert.True(p.foutError <= 1)
            Assert.True(p.f3 >= 16000)
            ' numerator / denominator must be the plan's own exact ratio N2 / (N1 * N31), not the
            ' one requested.
            Assert.Equal(p.N2 * p.denominator, p.numerator * p.N1 * p.N31)
            AssertLimits(p.N1_HS, p.NC1_LS, p.N2_HS, p.N2_LS, p.N1, p.N2, p.N31, p.fosc)
            If i > 0 Then Assert.True(list.Item(i - 1).foutError <= p.foutError)
        Next

        Dim unique As FrequencyPlanListInexact = fp.GetUniqueFoscValues(list)
        Dim foscs As New HashSet(Of Long)
        For i As Integer = 0 To unique.Count - 1
            ' HashSet.Add returns False on a repeat, so no two unique plans may share fosc. The
            ' next check shows the full list had repeats.
            Assert.True(foscs.Add(unique.Item(i).fosc))
        Next
        Assert.True(unique.Count < list.Count)

        Dim path As String = IO.Path.GetTempFileName()
        Try
            unique.SaveToCSVFile(path)
            Dim lines() As String = IO.File.ReadAllLines(path)
            Assert.Equal(unique.Count + 1, lines.Length)
            Assert.StartsWith("Row,Error (ppm)", lines(0))
            ' The first data row is numbered 1, and its error is written with the invariant
            ' culture, so the check does not depend on the machine's decimal separator.
            Assert.StartsWith("1," & unique.Item(0).foutError.ToString(Globalization.CultureInfo.InvariantCulture) & ",", lines(1))
        Finally
            ' The temporary file is deleted even when an assertion above fails.
            IO.File.Delete(path)
        End Try
    End Sub

    <Fact> Public Sub FreeRunPlansOnACrystalValueAndBand()
        FrequencyPlanFreeRun.MAXIMUM_FOUT_ERROR_PPM = 1
        FrequencyPlanFreeRun.MINIMUM_F3_LIMIT_HZ = 16000
        Dim fr As New FrequencyPlanFreeRun
        ' Plans use a 114.285 MHz crystal and the 8 / 1 ratio from CKIN1.
        Dim list As FrequencyPlanListFreeRun = fr.GetFrequencyPlans(114285000.0, FIN, 8, 1)

        Assert.True(list.Count > 0)
        For i As Integer = 0 To list.Count - 1
            Dim p As FrequencyPlanValuesFreeRun = list.Item(i)
            ' locked on CKIN1 the plan is exact; on the crystal f3 becomes XA-XB / N32
            Assert.Equal(155520000L * p.N1 * p.N31, FIN * p.N2)
            ' N32 is the crystal frequency divided by f3, rounded, so the crystal path lands near
            ' the f3 of the CKIN1 path.
            Assert.Equal(CLng(Math.Round(114285000.0 / p.f3)), p.N32)
            ' On the crystal, f3 is xaxb / N32 with no N31, so fout = xaxb / N32 * N2 / N1.
            Dim fout As Double = 114285000.0 / p.N32 * p.N2 / p.N1
            Assert.Equal(fout, p.foutActual, 3)
            Assert.Equal(Math.Abs(fout - 155520000.0) / 155520000.0 * 1000000.0, p.foutError, 6)
            Assert.True(p.foutError <= 1 And p.f3 >= 16000)
            If i > 0 Then Assert.True(list.Item(i - 1).foutError <= p.foutError)
        Next

        ' Each plan in the 37 to 41 MHz band carries its own crystal value, with f3 * N32 equal to
        ' it. The error must stay below 0.001 ppm, far inside the 1 ppm limit.
        Dim band As FrequencyPlanListFreeRun = fr.GetFrequencyPlansXAXBRange(FrequencyPlanFreeRun.XAXBFreqBandType._37_to_41, FIN, 8, 1)
        Assert.True(band.Count > 0)
        For i As Integer = 0 To band.Count - 1
            Assert.InRange(band.Item(i).xaxbFreq, 37000000.0, 41000000.0)
            Assert.Equal(band.Item(i).f3 * band.Item(i).N32, band.Item(i).xaxbFreq, 3)
            Assert.True(band.Item(i).foutError < 0.001)
        Next
    End Sub

    <Fact> Public Sub RangeRefusesFrequenciesWithFeedback()
        ' 800 MHz is above the 710 MHz top, and the feedback names the narrowband bounds of 2 kHz
        ' and 710 MHz.
        Dim s As Status = Range.IsValidInputFrequency(ChipTypeOption.Si5368, False, 800000000)
        Assert.False(s.isFine)
        Assert.Equal("The frequency 800 MHz must be between 0.002 MHz and 710 MHz.", s.Feedback)
        Assert.True(Range.IsValidInputFrequency(ChipTypeOption.Si5368, False, 5000000).isFine)
        ' wideband chips need CKIN of 10 MHz at least; the Glue and form names are one chip
        Assert.False(New Range(ChipTypeOption.Si5327).UseNarrowband)
        ' 5 MHz, accepted above, is refused for a wideband chip because it is under 10 MHz.
        Assert.False(Range.IsValidInputFrequency(ChipTypeOption.LMK04828B, False, 5000000).isFine)
        Assert.True(Range.IsValidOutputFrequency(ChipTypeOption.Si5368, False, False, 950000000).isFine)
        Assert.False(Range.IsValidOutputFrequency(ChipTypeOption.Si5368, False, False, 1000).isFine)
    End Sub

    <Fact> Public Sub RatioListDefaultsReducesAndClonesDeep()
        Dim rl As New RatioList(True)
        rl.SetRatio(5, New Ratio(6, 4))
        ' The clone is taken before ReduceAll, and it keeps 6 / 4, so it shares no Ratio with the
        ' original. An unset index reads 1 / 1.
        Dim copy As RatioList = rl.Clone
        rl.ReduceAll()
        Assert.Equal("3 / 2", rl.GetRatio(5).ToString)
        Assert.Equal("6 / 4", copy.GetRatio(5).ToString)
        Assert.Equal("1 / 1", copy.GetRatio(2).ToString)
        ' The GCD is positive even when an argument is negative.
        Assert.Equal(4L, GCD.ComputeGCD_Iterative(-12, 8))
    End Sub
End Class
