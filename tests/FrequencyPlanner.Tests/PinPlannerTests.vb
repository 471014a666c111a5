Imports Xunit
Imports FrequencyPlanner
Imports PrecisionClock

''' <summary>
''' Tests the table-driven pin planner, the FrequencyPlanSi5316 solver, and the loop bandwidth,
''' Div34 and lock-range helpers that use their plans. Each test builds its own planner objects, so
''' no state carries from one test to the next.
''' </summary>
Public Class PinPlannerTests
    ''' <summary>
    ''' Oscillator band that every table entry's fosc must fall in; the lock-range expectations at
    ''' the end of this class also follow from the lower bound.
    ''' </summary>
    Private Const FOSC_MIN As Double = 4850000000.0
    Private Const FOSC_MAX As Double = 5670000000.0

    <Fact> Public Sub SonetEntriesForAnInputComeFromTheShippedTable()
        ' The constructor flag selects narrowband entries; the next test shows that with False
        ' every entry has f3 of at least 10 MHz.
        Dim planner As New FrequencyPlanPin(False)
        Dim fins As ArrayList = planner.GetInputFreqs(FrequencyPlanPin.FrequencyTypeOption.SONET)
        Assert.True(fins.Contains(19440000L))
        Dim entries As ArrayList = planner.GetEntries(FrequencyPlanPin.FrequencyTypeOption.SONET, 19440000, False)
        Assert.NotEmpty(entries)
        For Each p As FrequencyPlanValuesPin In entries
            Assert.Equal(19440000L, p.fin)
            ' Both sides are the oscillator frequency, once as fout times the output dividers and
            ' once as fin / N3 times the feedback dividers. The comparison is to 3 decimal places
            ' because fin / N3 is a Double division.
            Assert.Equal(CDbl(p.fout) * p.N1_HS * p.N1_LS, p.fin / p.N3 * p.N2_HS * p.N2_LS, 3)
            Assert.InRange(p.fosc, FOSC_MIN, FOSC_MAX)
            ' The ratio is checked by cross-multiplying in integers, so it must hold exactly, with
            ' no rounding.
            Assert.Equal(p.fout * p.denominator, p.fin * p.numerator)
            Assert.Equal("SONET", p.tableName)
        Next
    End Sub

    <Fact> Public Sub EveryTypeHasEntriesForBothChipKindsAndWidebandLeavesOutNarrowbandOnes()
        ' Every FrequencyTypeOption member is tried with both constructor flags, so a type missing
        ' from either table fails here.
        For Each type As FrequencyPlanPin.FrequencyTypeOption In [Enum].GetValues(GetType(FrequencyPlanPin.FrequencyTypeOption))
            For Each narrowband As Boolean In {False, True}
                Dim planner As New FrequencyPlanPin(narrowband)
                Dim fins As ArrayList = planner.GetInputFreqs(type)
                Assert.NotEmpty(fins)
                For Each fin As Long In fins
                    For Each p As FrequencyPlanValuesPin In planner.GetEntries(type, fin, False)
                        ' Narrowband f3 must lie between 2 kHz and 2 MHz, and wideband f3 must be
                        ' at least 10 MHz.
                        Assert.True(If(narrowband, p.f3 >= 2000 And p.f3 <= 2000000, p.f3 >= 10000000))
                    Next
                    ' A non-empty frame-sync list is required only of the narrowband planner.
                    If narrowband Then Assert.NotEmpty(planner.GetEntries(type, fin, True))
                Next
            Next
        Next
        ' The narrowband planner must return strictly more SONETtoDatacom entries at 155.52 MHz,
        ' so the wideband flag removes entries rather than just reordering them.
        Assert.True(New FrequencyPlanPin(True).GetEntries(FrequencyPlanPin.FrequencyTypeOption.SONETtoDatacom, 155520000, False).Count > _
                    New FrequencyPlanPin(False).GetEntries(FrequencyPlanPin.FrequencyTypeOption.SONETtoDatacom, 155520000, False).Count)
    End Sub

    <Fact> Public Sub FrameSyncKeepsOnlySettingsWithAnFsOut()
        ' The last argument keeps only entries with a frame-sync output.
        Dim entries As ArrayList = New FrequencyPlanPin(True).GetEntries(FrequencyPlanPin.FrequencyTypeOption.Datacom, 125000000, True)
        Assert.NotEmpty(entries)
        For Each p As FrequencyPlanValuesPin In entries
            Assert.True(p.useFSYNC)
            Assert.Equal(8000.0, p.fsyncout)
        Next
        ' The frame-sync filter must strictly shrink the list for the same input.
        Assert.True(entries.Count < New FrequencyPlanPin(True).GetEntries(FrequencyPlanPin.FrequencyTypeOption.Datacom, 125000000, False).Count)
    End Sub

    <Fact> Public Sub Si5316PlanKeepsTheFrequencyAndRefusesOneOutsideTheBands()
        Dim plan As FrequencyPlanValuesSi5316 = New FrequencyPlanSi5316().FindSolution(622080000)
        Assert.Equal(622080000L, plan.fout)
        Assert.Equal("MH", plan.FRQSEL)
        ' fosc is rebuilt twice, from the feedback path f3 * N2_HS * N2_LS and from the output
        ' path fout * N1_HS * NC1_LS.
        Assert.Equal(CDbl(plan.fosc), plan.f3 * plan.N2_HS * plan.N2_LS)
        Assert.Equal(plan.fosc, plan.fout * plan.N1_HS * plan.NC1_LS)
        Assert.Contains("FRQSEL[1:0]: MH", plan.ToString)
        ' 19.38 MHz is the lower edge that the lock-range test below reports for a 19.44 MHz
        ' input, and it is still given a plan, in band LL.
        Assert.Equal("LL", New FrequencyPlanSi5316().FindSolution(19380000).FRQSEL)
        ' 30 MHz falls outside every band, and 710,000,001 Hz is one hertz above 710 MHz. Both
        ' throw instead of returning an empty plan.
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() New FrequencyPlanSi5316().FindSolution(30000000))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() New FrequencyPlanSi5316().FindSolution(710000001))
    End Sub

    ' Glue programs item Count - 1 and prints from it down: that item is the narrowest bandwidth.
    Private Shared Sub AssertNarrowestLast(ByVal bw As LoopBandwidthValues, ByVal minHz As Double, ByVal maxHz As Double)
        ' The check needs f3dB to fall strictly with the index while k rises strictly, so the last
        ' item is the narrowest bandwidth with the largest k.
        Assert.True(bw.Count > 0)
        For i As Integer = 0 To bw.Count - 1
            Assert.InRange(bw.Getf3dbItem(i), minHz, maxHz)
            If i > 0 Then
                Assert.True(bw.Getf3dbItem(i) < bw.Getf3dbItem(i - 1))
                Assert.True(bw.GetkItem(i) > bw.GetkItem(i - 1))
            End If
        Next
    End Sub

    <Fact> Public Sub BandwidthsOfEachPlanKindAreOrderedAsGlueUsesThem()
        ' Bandwidths for the 19.44 MHz plan must lie between 60 Hz and 8.4 kHz, and the narrowest
        ' one is selected by the BWSEL pins HH.
        Dim si5316 As LoopBandwidthValues = New LoopBandwidth(ChipTypeOption.Si5316).CalculateBandwidths(New FrequencyPlanSi5316().FindSolution(19440000))
        AssertNarrowestLast(si5316, 60, 8400)
        Assert.Equal("HH", si5316.GetBwselPinItem(si5316.Count - 1))

        ' The first wideband SONET entry at 155.52 MHz gives bandwidths between 30 kHz and 1.3
        ' MHz.
        Dim pin As FrequencyPlanValuesPin = CType(New FrequencyPlanPin(False).GetEntries(FrequencyPlanPin.FrequencyTypeOption.SONET, 155520000, False)(0), FrequencyPlanValuesPin)
        Dim wide As LoopBandwidthValues = New LoopBandwidth(ChipTypeOption.CDCS56403).CalculateBandwidths(pin)
        AssertNarrowestLast(wide, 30000, 1300000)

        Dim m As New FrequencyPlanValuesM
        ' Only f3, fosc and useNarrowband are set on this hand-built plan. f3 = 2000 Hz is the
        ' bottom of the narrowband f3 range checked above.
        m.f3 = 2000 : m.fosc = 5000000000L : m.useNarrowband = True
        Dim reg As LoopBandwidthValues = New LoopBandwidth(ChipTypeOption.Si5326).CalculateBandwidths(m)
        AssertNarrowestLast(reg, 60, 200)
    End Sub

    <Fact> Public Sub Div34FrequenciesFollowThePlan()
        ' The fourth entry of the narrowband SONET list at 19.44 MHz.
        Dim pin As FrequencyPlanValuesPin = CType(New FrequencyPlanPin(True).GetEntries(FrequencyPlanPin.FrequencyTypeOption.SONET, 19440000, False)(3), FrequencyPlanValuesPin)
        Dim d As Div34Values = New Div34(ChipTypeOption.CDCS56804).FindDividers(pin, False)
        Assert.True(d.Count > 1)
        ' Item 0 is fout itself. Each later item is fout divided by a whole number, with N1_LS
        ' times that divider even, in strictly falling order.
        Assert.Equal(CDbl(pin.fout), d.GetItem_FrequencyHz(0))
        For i As Integer = 1 To d.Count - 1
            Dim divider As Double = pin.fout / d.GetItem_FrequencyHz(i)
            Assert.Equal(Math.Round(divider), divider)
            Assert.True(pin.N1_LS * divider Mod 2 = 0)
            Assert.True(d.GetItem_FrequencyHz(i) < d.GetItem_FrequencyHz(i - 1))
        Next
        pin.N1_LS = 1
        ' With N1_LS forced to 1, the evenness rule must admit exactly one divider fewer.
        Assert.Equal(d.Count - 1, New Div34(ChipTypeOption.CDCS56804).FindDividers(pin, False).Count)
        ' For ChipTypeOption.CDCM61004 FindDividers returns Nothing, not an empty list.
        Assert.Null(New Div34(ChipTypeOption.CDCM61004).FindDividers(pin, False))
    End Sub

    <Fact> Public Sub LockRangeBracketsTheNominalFrequencies()
        Dim text As String = New LockRange(ChipTypeOption.Si5316).FindRange(New FrequencyPlanSi5316().FindSolution(19440000))
        Assert.Contains("CKIN1: 19.380000 to 22.280000 MHz", text)
        Dim m As New FrequencyPlanValuesM
        ' fosc = 155,520,000 * 32, so CKOUT2 = fosc / 64.
        m.fin1 = 19440000 : m.fout1 = 155520000 : m.fout2 = 77760000 : m.fosc = 4976640000L
        ' One input and two outputs are reported, so CKIN2 must not appear.
        text = New LockRange(ChipTypeOption.Si5326).FindRange(1, 2, m)
        ' Each lower end is the nominal clock scaled by 4,850,000,000 / 4,976,640,000. For CKOUT2
        ' that is 4.85 GHz / 64 = 75,781,250 Hz, and 19.44 MHz scales to about 18.9453 MHz.
        Assert.Contains("CKIN1: 18.9453", text)
        Assert.Contains("CKOUT2: 75.781250 to", text)
        Assert.DoesNotContain("CKIN2", text)
    End Sub
End Class
