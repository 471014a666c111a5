/*
 * Checks the plotting helpers: a sort that reorders y together with x, the smoothed density grid
 * with its row and column histograms, and the curves added to a ZedGraph pane. The data lie far
 * from zero, and in one case near 1e7, so binning is tested where offsets and range padding
 * matter. The marker arguments of the histogram calls choose which part of the grid is summed and
 * how many bins come back.
 */
using System.Collections.Generic;
using System.Linq;
using IxvaVia;
using Xunit;
using ZedGraph;

public class GraphDataTests
{
    [Fact]
    public void SortKeepsPairsTogether()
    {
        double[] x = { 3, 1, 2 }, y = { 30, 10, 20 };
        SortData.Sort(ref x, ref y);
        Assert.Equal(new double[] { 1, 2, 3 }, x);
        Assert.Equal(new double[] { 10, 20, 30 }, y);
    }

    [Fact]
    public void DensityGridAndHistogramsForDataAwayFromZero()
    {
        var xs = new List<double>(); var ys = new List<double>();
        // x cycles through 50 values from 1000 to 1004.9 in steps of 0.1, and y through 20 values
        // from 500 to 509.5 in steps of 0.5; the 1000 pairs each occur 40 times.
        for (int i = 0; i < 40000; i++) { xs.Add(1000 + (i % 50) * 0.1); ys.Add(500 + (i / 50 % 20) * 0.5); }
        double[,] grid = null;
        GenerateHistogram.getHistogramGrid(ref grid, xs, ys);

        Assert.Equal(GenerateHistogram.V_PARTITIONS, grid.GetLength(0));
        Assert.Equal(GenerateHistogram.H_PARTITIONS, grid.GetLength(1));
        var cells = grid.Cast<double>().ToList();
        Assert.DoesNotContain(cells, double.IsNaN);
        // The grid is normalised so its peak is 1, compared to nine decimal places.
        Assert.Equal(1.0, cells.Max(), 9);

        // X markers 1001 and 1002 give 100 bins starting at 1001, while the Y markers 400 and 600
        // take in the whole y range.
        var xHist = GenerateHistogram.UpdateXHistogram(1000, 1005, 500, 510, 1001, 1002, 400, 600, grid);
        Assert.Equal(100, xHist.Count);
        Assert.Equal(1001, xHist.Keys.First(), 6);
        Assert.True(xHist.Values.Sum() > 0);
        // Y markers 502 and 504 give 70 bins starting at 502.
        var yHist = GenerateHistogram.UpdateYHistogram(1000, 1005, 500, 510, 1000, 1005, 502, 504, grid);
        Assert.Equal(70, yHist.Count);
        Assert.Equal(502, yHist.Keys.First(), 6);

        // Y markers in reverse order, the first above the range, count up to its top
        Assert.Equal(xHist.Values, GenerateHistogram.UpdateXHistogram(1000, 1005, 500, 510, 1001, 1002, 600, 400, grid).Values);
        Assert.Equal(175, GenerateHistogram.UpdateYHistogram(1000, 1005, 500, 510, 1000, 1005, 600, 505, grid).Count);

        // sparse data, every smoothed cell below one: the peak is still one
        GenerateHistogram.getHistogramGrid(ref grid, new List<double> { 1, 2, 3, 4 }, new List<double> { 5, 9, 6, 8 });
        Assert.Equal(1.0, grid.Cast<double>().Max(), 9);
    }

    [Fact]
    public void NamedCurvesAreAddedThenUpdatedAndDensityColoured()
    {
        var pane = new GraphPane();
        bool axisChange = false;
        // The points are given in descending x, and the first stored point has X 1, so the curve
        // holds them sorted; adding a new curve sets axisChange.
        var curve = Curves.AddCurve(pane, "eye", new double[] { 2, 1 }, new double[] { 20, 10 }, ref axisChange, true, true);
        Assert.True(axisChange);
        Assert.True(curve.Line.IsSmooth);
        Assert.Equal(1, curve.Points[0].X);

        // The same name reuses the existing curve object and replaces its points, with no axis
        // change and still one curve in the pane.
        var again = Curves.AddCurve(pane, "eye", new double[] { 5, 6, 7 }, new double[] { 1, 2, 3 }, ref axisChange);
        Assert.False(axisChange);
        Assert.Same(curve, again);
        Assert.Equal(3, again.Points.Count);
        Assert.Single(pane.CurveList);

        // x is 0 to 9 repeated ten times, and y is 0 for the first 90 points and 9 for the last
        // 10, so the y = 0 row is nine times denser and point 0 gets the higher Z.
        double[] x = Enumerable.Range(0, 100).Select(i => (double)(i % 10)).ToArray();
        double[] y = Enumerable.Range(0, 100).Select(i => i < 90 ? 0.0 : 9.0).ToArray();
        var colored = Curves.AddColorGradedCurve(pane, "density", x, y, ref axisChange);
        Assert.Equal(FillType.GradientByZ, colored.Symbol.Fill.Type);
        Assert.True(colored.Points[0].Z > colored.Points[99].Z);
        // values so large that the range padding is lost still bin inside the grid
        var far = Curves.AddColorGradedCurve(pane, "far", x.Select(v => 1e7 + v * 1e6).ToArray(), y.Select(v => 1e7 + v * 1e6).ToArray(), ref axisChange);
        Assert.Equal(colored.Points[99].Z, far.Points[99].Z);
        // Per this check, the helper upper-cases the text and turns underscores into spaces.
        Assert.Equal("MAX X", "max_x".IgnoreCase_Underscores());
    }
}
