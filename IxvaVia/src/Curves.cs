/*
 * Builds ZedGraph line curves from x/y arrays, either plain or coloured by how crowded each
 * point's neighbourhood is. AddColorGradedCurve counts the points into a square grid, blurs the
 * counts with ApplySmoothingBlurOnZ, then calls AddCurve to create or refill the curve and stores
 * each point's blurred count in its Z value for a gradient fill. AddCurve looks up an existing
 * curve by label text, so repeated calls with one name rewrite a single curve instead of stacking
 * new ones. Random-based helpers share one Random instance to thin point lists or nudge values.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using ZedGraph;
using System.Drawing;

namespace IxvaVia {
    public static class Curves {
        /// <summary>
        /// Width of the random nudge as a fraction of the min..max span: a span of 100 gives nudges
        /// within about ±0.15.
        /// </summary>
        const double RANDOM_ADJUST_FACTOR = 0.003;
        /// <summary>
        /// Point count above which RandomlyReducePoints discards the surplus.
        /// </summary>
        const int MAX_POINTS_PER_GRAPH = 70000;

        /// <summary>
        /// Returns the curve with each point's Z set to the smoothed density of its grid cell, so
        /// dense regions draw in the warm end of colorGradingByDensity. IsAxisChange comes back
        /// true only when a new curve was added. Empty x or y makes Min throw.
        /// </summary>
        public static LineItem AddColorGradedCurve(GraphPane gp, string curveName, double[] x, double[] y, ref bool IsAxisChange) {

            // Turn raw data into array of points + density
            var minX = x.Min();
            var maxX = x.Max();
            var minY = y.Min();
            var maxY = y.Max();

            // The tiny addition keeps the division non-zero when all values are equal and makes
            // the largest value map just under the top bin.
            var xRange = (maxX - minX) + 0.0000000001;
            var yRange = (maxY - minY) + 0.0000000001;

            // A square grid with √N cells per side: 10000 points gives 100×100, and fewer than 4
            // points give a single cell.
            int Ncolumns = (int)Math.Sqrt(x.Length);
            int Nrows = Ncolumns;

            var density = new int[Ncolumns, Nrows];
            for (int i = 0; i < Ncolumns; ++i) {
                for (int j = 0; j < Nrows; ++j) {
                    density[i, j] = 0;
                }
            }

            // Sum the data into the colums
            for (int i = 0; i < x.Length; ++i) {
                // Example: minX 0, maxX 10, 100 columns, x 10 gives floor(99.99…) = 99; Math.Min
                // still clamps any rounding past the last column.
                var col = Math.Min((int)Math.Floor((x[i] - minX) * Ncolumns / xRange), Ncolumns - 1);
                var row = Math.Min((int)Math.Floor((y[i] - minY) * Nrows / yRange), Nrows - 1);

                ++density[col, row];
            }

            double minD = 0.0;
            double maxD = 0.0;
            // Window 5 averages each cell with neighbours up to 2 steps away; minD and maxD
            // receive the blurred range used for the colour scale.
            var data = ApplySmoothingBlurOnZ(density, 5, ref minD, ref maxD);

            // AddCurve sorts x and y in place, so bins are looked up again from the curve's own
            // points below.
            var curveItem = AddCurve(gp, curveName, x, y, ref IsAxisChange, true);
            var points = (PointPairList)curveItem.Points;

            for (int i = 0; i < points.Count; ++i) {
                var col = Math.Min((int)Math.Floor((points[i].X - minX) * Ncolumns / xRange), Ncolumns - 1);
                var row = Math.Min((int)Math.Floor((points[i].Y - minY) * Nrows / yRange), Nrows - 1);

                // Same binning formula as the counting loop, so each point reads the cell it was
                // counted in.
                points[i].Z = data[col, row];
            }

            // GradientByZ places each point's Z between RangeMin and RangeMax along the colour
            // array, so the least dense cell gets purple and the densest red; symbol and line
            // share that fill.
            curveItem.Symbol.Border.GradientFill = new Fill(colorGradingByDensity);
            curveItem.Symbol.Border.GradientFill.RangeMax = maxD;
            curveItem.Symbol.Border.GradientFill.RangeMin = minD;
            curveItem.Symbol.Border.GradientFill.Type = FillType.GradientByZ;
            curveItem.Symbol.Fill = curveItem.Symbol.Border.GradientFill;
            curveItem.Line.Fill = curveItem.Symbol.Fill;
            curveItem.Line.GradientFill = curveItem.Symbol.Fill;
            // Above pointsLimit points the symbol borders are hidden.
            if(x.Length > pointsLimit)
                curveItem.Symbol.Border.IsVisible = false;
            else
                curveItem.Symbol.Border.IsVisible = true;

            return curveItem;
        }

        /// <summary>
        /// Colour ramp from low to high density; repeating a colour widens its share of the density
        /// range.
        /// </summary>
        private static readonly Color[] colorGradingByDensity = { Color.Purple, Color.Navy, Color.MediumBlue, Color.Blue,Color.Blue, Color.FromArgb(0, 124, 095), Color.FromArgb(0,124,95), Color.FromArgb(0,124,95),
                                                                Color.Green, Color.Green, Color.Green, Color.Green, Color.YellowGreen, Color.YellowGreen, Color.YellowGreen, Color.YellowGreen, 
                                                                Color.YellowGreen, Color.Gold, Color.Gold, Color.Goldenrod, Color.Goldenrod, Color.Goldenrod, Color.Goldenrod, Color.Goldenrod, Color.Goldenrod, Color.Goldenrod, 
                                                                Color.OrangeRed, Color.OrangeRed, Color.OrangeRed, Color.OrangeRed, Color.OrangeRed, Color.OrangeRed, Color.OrangeRed, Color.OrangeRed, Color.OrangeRed, 
                                                                Color.OrangeRed, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red};

        /// <summary>
        /// Averages each cell over the in-bounds cells within Manhattan distance window/2 (a
        /// diamond), dividing by how many were used, so edge cells are not pulled toward zero: with
        /// window 5 an interior cell averages 13 cells and a corner cell 6.
        /// </summary>
        private static double[,] ApplySmoothingBlurOnZ(int[,] densities, int window, ref double minD, ref double maxD) {

            // Start at the opposite extremes so the first averaged cell sets both bounds.
            minD = double.MaxValue;
            maxD = double.MinValue;

            int extent = window / 2;

            var result = new double[densities.GetLength(0), densities.GetLength(1)];

            for (int x = 0; x < densities.GetLength(0); ++x) {
                for (int y = 0; y < densities.GetLength(1); ++y) {
                    int count = 0;
                    double sum = 0;
                    for (int ci = x - extent; ci <= x + extent; ++ci) {
                        for (int cj = y - extent; cj <= y + extent; ++cj) {
                            if ((ci >= 0) && (ci < densities.GetLength(0)) && (cj >= 0) && (cj < densities.GetLength(1))) {
                                if (Math.Abs(cj - y) + Math.Abs(ci - x) <= extent) {
                                    sum += densities[ci, cj];
                                    ++count;
                                }
                            }
                        }
                    }
                    result[x, y] = sum / count;
                    if (result[x, y] < minD)
                        minD = result[x, y];
                    if (result[x, y] > maxD)
                        maxD = result[x, y];
                }
            }
            return result;
        }

        /// <summary>
        /// Creates a curve labelled curveName or, if one exists, rewrites its points to match x and
        /// y; smoothData sets line smoothing either way.
        /// </summary>
        public static LineItem AddCurve(GraphPane gp, string curveName, double[] x, double[] y, ref bool IsAxisChange, bool SortData=true, bool smoothData=false)
        {
            if(SortData) {
                // Sorts x ascending and moves y entries along with their x, changing the caller's
                // arrays.
                Array.Sort(x, y);
            }

            // ToArray gives new arrays, so later work here does not touch the caller's arrays.
            var TmpX = x.ToList();
            var TmpY = y.ToList();
            x = TmpX.ToArray();
            y = TmpY.ToArray();

            // Items with the same name would have their previous curve replaced.
            var ExistingCurve = gp.CurveList.Where(c => c.Label.Text == curveName).FirstOrDefault();
            IsAxisChange = false;
            LineItem result;
            
            if (ExistingCurve == null) {
                var list = new PointPairList(x, y);
                // Added under the pane title, then relabelled with curveName so later lookups find
                // it; Tag keeps the pane title.
                result = gp.AddCurve(gp.Title.Text, list, Color.Navy);
                result.Symbol.IsVisible = false;
                result.Symbol.Size = 1.5f;
                result.Label.IsVisible = false;
                result.Symbol.Type = SymbolType.Circle;
                result.Label.Text = curveName;
                result.Tag = gp.Title.Text;
                IsAxisChange = true;
            } else {
                result = (LineItem)ExistingCurve;
                PointPairList Points = (PointPairList)result.Points;
                // Points are overwritten in place, then the list is trimmed or extended so its
                // count equals x.Length.
                for (int i = 0; i < Points.Count && i < x.Length; i++) {
                    Points[i].X = x[i];
                    Points[i].Y = y[i];
                }
                if (Points.Count > x.Length)
                    Points.RemoveRange(x.Length, Points.Count - x.Length);
                else
                    while (Points.Count < x.Length)
                        Points.Add(x[Points.Count], y[Points.Count]);
            }
            result.Line.IsSmooth = smoothData;
            return result;
        }

        private static Random rand = new Random();

        /// <summary>
        /// Adds a uniform random offset in ±RANDOM_ADJUST_FACTOR·(max−min)/2 and keeps the original
        /// value when the result would reach min or max.
        /// </summary>
        private static double AdjustSlightlyRandomly(double originalValue, double min, double max) {

            var totalRange = max - min;
            var adjustedFactor = RANDOM_ADJUST_FACTOR * totalRange;
            var adjustment = rand.NextDouble() * adjustedFactor - adjustedFactor / 2;

            var result = originalValue + adjustment;

            // accept adjustment only if not broke min max range
            return result >= max || result <= min ? originalValue : result;
        }

        /// <summary>
        /// When there are more than MAX_POINTS_PER_GRAPH points, replaces both lists with new lists
        /// holding the kept points in order; shorter or equal lists are untouched.
        /// </summary>
        private static void RandomlyReducePoints(ref List<double> dataPointsX, ref List<double> dataPointsY) {

            double excessPoints = dataPointsX.Count - MAX_POINTS_PER_GRAPH;

            // we can't invent points
            if (excessPoints < 0) return;

            if (excessPoints > 0) {
                List<double> x0 = new List<double>();
                List<double> y0 = new List<double>();
                List<double> s = new List<double>();

                // Example: 100000 points give 30000 excess and a step of about 3.33, so about one
                // point per 3.33 indices is dropped.
                double excessPointsStep = dataPointsX.Count / (excessPoints);
                double nextPointToDiscard = -1;
                double discardedSoFar = 0;
                for (var pi = 0; pi < dataPointsX.Count; ++pi) {
                    // Re-rolls the next discard index until it is not behind the current point and
                    // not before the start of the current step window.
                    while (pi > nextPointToDiscard || nextPointToDiscard < excessPointsStep * discardedSoFar)
                        nextPointToDiscard = (int)(excessPointsStep * (discardedSoFar + rand.NextDouble()));
                    if (pi == nextPointToDiscard) {
                        ++discardedSoFar;
                    } else {
                        x0.Add(dataPointsX[pi]);
                        y0.Add(dataPointsY[pi]);
                    }
                }

                dataPointsX = x0;
                dataPointsY = y0;
            }
        }

        /// <summary>
        /// Point count above which AddColorGradedCurve hides symbol borders.
        /// </summary>
        const int pointsLimit = 10000;
    }
}
