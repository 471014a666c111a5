/*
 * Builds 40,000 synthetic points, then sorts, plots and histograms them with the graph library,
 * writing graph.png to the current directory.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.Linq;
using IxvaVia;
using ZedGraph;

namespace Examples
{
    // 014 IxvaVia: sorts X/Y data, draws a curve and a density-coloured scatter to graph.png, prints an X histogram.
    static class GraphExample
    {
        public static void Run()
        {
            // The fixed seed of 1 makes every run draw the same noise.
            var random = new Random(1);
            // x cycles through 200 steps: 100, 100.05 .. 109.95. y is about +1 for indices 0..199,
            // about −1 for 200..399, and so on, plus up to 0.01 of noise.
            double[] x = Enumerable.Range(0, 40000).Select(i => 100 + (i % 200) * 0.05).ToArray();
            double[] y = Enumerable.Range(0, 40000).Select(i => (i / 200 % 2 == 0 ? 1 : -1) + random.NextDouble() * 0.01).ToArray();
            SortData.Sort(ref x, ref y);
            Console.WriteLine("sorted x: {0:F3} .. {1:F3}", x.First(), x.Last());

            var pane = new GraphPane(new System.Drawing.RectangleF(0, 0, 640, 480), "eye", "time".IgnoreCase_Underscores(), "amplitude");
            bool axisChange = false;
            var density = Curves.AddColorGradedCurve(pane, "density", x, y, ref axisChange);
            // Hiding the line and showing the symbols turns the density curve into a scatter.
            density.Line.IsVisible = false;
            density.Symbol.IsVisible = true;
            var line = Curves.AddCurve(pane, "sine", x, x.Select(Math.Sin).ToArray(), ref axisChange, true, true);
            line.Color = System.Drawing.Color.Black;
            // AxisChange runs before GetImage so the axes take the scale of both curves.
            pane.AxisChange();
            pane.GetImage().Save("graph.png", ImageFormat.Png);
            Console.WriteLine("curves: " + string.Join(", ", pane.CurveList.Select(c => c.Label.Text)) + " -> graph.png");

            double[,] grid = null;
            GenerateHistogram.getHistogramGrid(ref grid, x.ToList(), y.ToList());
            var histogram = GenerateHistogram.UpdateXHistogram(x.Min(), x.Max(), y.Min(), y.Max(), 102, 103, y.Min(), y.Max(), grid);
            // Only every tenth bin is printed.
            foreach (var bin in histogram.Where((b, i) => i % 10 == 0))
                Console.WriteLine("  x {0:F2}: {1:F2}", bin.Key, bin.Value);
        }
    }
}
