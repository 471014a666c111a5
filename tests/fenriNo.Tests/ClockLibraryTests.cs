/*
 * Cross-checks the Si5326 clock setup against the frequency planner. The register file that Silab
 * writes for a line rate, and the registers from CalculateClockOut, must encode the same five
 * dividers as the plan the planner would choose. Those dividers must also turn the 156.25 MHz
 * input into the requested output, exactly or within one ppm.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using ClockLibrary;
using FrequencyPlanner;
using PrecisionClock;
using Xunit;

public class ClockLibraryTests
{
    // The Si5326 dividers held by a register list: N1_HS, NC1_LS, N2_HS, N2_LS, N31 (registers hold them less 4 or 1).
    static long[] Dividers(Dictionary<int, int> r)
    {
        // The 0xF masks keep the four high bits of the 20-bit NC1_LS and N2_LS, and 0x7 the three
        // high bits of the 19-bit N31.
        return new long[] {
            (r[25] >> 5) + 4,
            ((r[31] & 0xF) << 16 | r[32] << 8 | r[33]) + 1,
            (r[40] >> 5) + 4,
            ((r[40] & 0xF) << 16 | r[41] << 8 | r[42]) + 1,
            ((r[43] & 0x7) << 16 | r[44] << 8 | r[45]) + 1 };
    }

    /// <summary>
    /// The two cases trace as follows. 625 / 156.25 = 4 gives the ratio 4/1, and 644.53125 / 156.25
    /// = 4.125 gives 33/8.
    /// </summary>
    [Theory]
    [InlineData(25, 625, 4, 1)]
    [InlineData(10.3125, 644.53125, 33, 8)]
    public void ClockFileHoldsTheDividersOfTheLowestF3ExactPlan(double lineRate, double clockMHz, long num, long den)
    {
        string folder = Path.Combine(Path.GetTempPath(), "clk" + Guid.NewGuid().ToString("N"));
        var silab = new Silab();
        silab.ConfigureApplication(folder, lineRate);
        silab.GenerateClock();
        // The file holds "address,value" lines in decimal and is named after the line rate.
        var regs = File.ReadAllLines(Path.Combine(folder, lineRate + ".clk"))
            .Select(l => l.Split(',')).ToDictionary(p => int.Parse(p[0]), p => int.Parse(p[1]));
        Directory.Delete(folder, true);

        decimal n = 0, d = 0;
        new SI5326().CalculateRatio((decimal)clockMHz, 156.25m, ref n, ref d);
        Assert.Equal(new decimal[] { num, den }, new[] { n, d });

        // The ratio is searched from 156.25 MHz, the plans are sorted by f3 ascending, and the
        // first one is the plan the registers must match.
        var plans = new FrequencyPlanMultiple { N1_MAX_FIND = 10000, N2_MAX_FIND = 100 }.FindDividers(156250000, num, den,
            new Range(ChipTypeOption.Si5326).UseNarrowband, false, new RatioList(false), new RatioList(true));
        plans.Sortf3Ascending();
        FrequencyPlanM plan = plans.Item(0);
        long[] div = Dividers(regs);
        Assert.Equal(new long[] { plan.N1_HS, plan.NC1_LS, plan.N2_HS, plan.N2_LS, plan.N31 }, div);
        // The exactness is checked in integers: output × N1_HS × NC1_LS × N31 must equal input ×
        // N2_HS × N2_LS.
        Assert.Equal((decimal)clockMHz * 1000000 * div[0] * div[1] * div[4], 156250000m * div[2] * div[3]);
        Assert.Equal(0x14, regs[0]);
        Assert.Equal(0x2D, regs[6]);
        Assert.Equal(0x1B, regs[55]);
    }

    [Fact]
    public void RatioWithoutExactPlanTakesTheClosestInexactPlanWithinOnePpm()
    {
        var addresses = new List<int>();
        var data = new List<string>();
        // 625.000025 / 156.25 reduces, by dividing both by 25, to 25000001 / 6250000, for which
        // the exact search below finds no plan.
        new SI5326().CalculateClockOut(156.25, 0, 625.000025, ref addresses, ref data);
        var regs = new Dictionary<int, int>();
        for (int i = 0; i < addresses.Count; i++)
            regs[addresses[i]] = Convert.ToInt32(data[i].TrimEnd('h'), 16);

        Assert.Equal(0, new FrequencyPlanMultiple().FindDividers(156250000, 25000001, 6250000, true, false,
            new RatioList(false), new RatioList(true)).Count);
        FrequencyPlanValuesInexact plan = new FrequencyPlanInexact().GetFrequencyPlans(156250000, 25000001, 6250000).Item(0);
        long[] div = Dividers(regs);
        Assert.Equal(new long[] { plan.N1_HS, plan.NC1_LS, plan.N2_HS, plan.N2_LS, plan.N31 }, div);
        double fout = 156.25e6 * div[2] * div[3] / (div[0] * div[1] * div[4]);
        // The lower bound 1e-12 shows the plan is not exact; the upper bound keeps it within one
        // ppm.
        Assert.InRange(Math.Abs(fout / 625000025 - 1), 1e-12, 1e-6);

        // no plan at all for a clock above the chip's outputs: no registers, NaN
        Assert.True(double.IsNaN(new SI5326().CalculateClockOut(156.25, 0, 5000.000025, ref addresses, ref data)));
        Assert.Empty(addresses);
    }
}
