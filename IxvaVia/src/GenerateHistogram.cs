/*
 * Bins x/y samples into a fixed 350×500 grid and then reads marker-bounded strips of that grid
 * back out as histograms. getHistogramGrid counts samples per cell, blurs the counts and scales
 * them so the peak is 1. UpdateXHistogram and UpdateYHistogram convert two marker pairs into grid
 * indices and sum the enclosed block along one direction, returning per-bin sums keyed by
 * position. Both readers need the same min/max bounds as the data that built the grid for cell
 * indices to line up.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace IxvaVia {
    public static class GenerateHistogram {
        /// <summary>
        /// Column count; the grid is indexed [row, column], rows following y.
        /// </summary>
        public const int H_PARTITIONS = 500;
        public const int V_PARTITIONS = 350;

        /// <summary>
        /// Replaces grid with a 350x500 count grid, smoothed and then divided by its peak, so the
        /// peak becomes 1.
        /// </summary>
        public static void getHistogramGrid(ref double[,] grid, List<double> InitialX, List<double> InitialY) {
            var x = InitialX.ToArray();
            var y = InitialY.ToArray();

            double maxX = x.Max();
            double minX = x.Min();
            double maxY = y.Max();
            double minY = y.Min();

            var ListX = new List<double>();
            var ListY = new List<double>();

            // The tiny addition keeps top values inside the grid: minY 0, maxY 10, y 10 gives
            // 349.99… → row 349.
            double xRange = (maxX - minX) + 0.0000000001;
            double yRange = (maxY - minY) + 0.0000000001;

            double Xpartition = maxX - minX;
            double minXPartition = Math.Floor(minX / Xpartition) * Xpartition;
            double maxXPartition = Math.Ceiling(maxX / Xpartition) * Xpartition;

            int numXPartitions = Convert.ToInt32(Math.Ceiling((maxXPartition - minXPartition) / Xpartition));

            // Sum the data into the colums
            grid = new double[V_PARTITIONS, H_PARTITIONS];
            for (int i = 0; i < x.Length; ++i) {
                if (y[i] <= maxY & y[i] >= minY) {
                    var row = y[i] - minY;
                    int yIndex = (int)(row * V_PARTITIONS / yRange);
                    for (int j = 0; j < numXPartitions; j++) {
                            var partition = Xpartition * j;
                            // Shifted copies of the point count only when strictly between minX
                            // and maxX; j = 0 is the point itself, so values exactly at minX or
                            // maxX are not counted.
                            var xPartition = partition + x[i];
                            if (xPartition > minX && xPartition < maxX) {
                                var col = xPartition - minX;
                                int xIndex = (int)(col * H_PARTITIONS / xRange);
                                if (grid[yIndex, xIndex] == 0) {
                                    ListX.Add(xPartition);
                                    ListY.Add(y[i]);
                                }
                                ++grid[yIndex, xIndex];
                            }
                    }
                }
            }
            double[,] gridFilter;
            gridFilter = new double[V_PARTITIONS, H_PARTITIONS];

            double gridMaxValue = 0;

            // Each cell becomes the mean of the cells offset −2 to +1 rows and columns whose
            // indices are above 0 and below the grid size.
            for (int i = 0; i < V_PARTITIONS; i++) {
                for (int j = 0; j < H_PARTITIONS; j++) {
                    double sum = 0;
                    int counter = 0;
                    for (int w = -2; w <= 1; w++) {
                        for (int v = -2; v <= 1; v++) {
                            int indexI = (i + w);
                            int indexJ = (j + v);

                            if (indexI < V_PARTITIONS && indexI > 0 && indexJ < H_PARTITIONS && indexJ > 0) {
                                counter++;
                                sum = sum + grid[indexI, indexJ];
                            }
                        }
                    }

                    gridFilter[i, j] = sum / counter;

                    if (gridFilter[i, j] > gridMaxValue)
                        gridMaxValue = gridFilter[i, j];
                }
            }

            for (int i = 0; i < V_PARTITIONS; i++) {
                for (int j = 0; j < H_PARTITIONS; j++) {
                    gridFilter[i, j] = gridFilter[i, j] / gridMaxValue;
                }
            }

            grid = gridFilter;
        }

        /// <summary>
        /// Sums grid columns between the X markers over the rows between the Y markers and maps
        /// each sum to an x position starting at the smaller X marker. Equal marker positions give
        /// an empty dictionary.
        /// </summary>
        public static Dictionary<double, double> UpdateXHistogram(double minX, double maxX, double minY,
                                                                                double maxY, double markerX1, double markerX2,
                                                                                double markerY1, double markerY2, double[,] grid,
                                                                                int xAxisId = 0) {
            Dictionary<double, double> XHist = new Dictionary<double, double>();

            // Both Y markers are clamped to minY..maxY, so they may be given in either order.
            markerY1 = Math.Min(Math.Max(markerY1, minY), maxY);

            markerY2 = Math.Min(Math.Max(markerY2, minY), maxY);

            double xRange = (maxX - minX);
            double yRange = (maxY - minY);

            double xDist = markerX1 - minX;
            double xDist2 = markerX2 - minX;
            double yDist = (double)markerY1 - minY;
            double yDist2 = (double)markerY2 - minY;

            double xLength = (double)grid.GetLength(1);
            double yLength = (double)grid.GetLength(0);

            // Convert.ToInt32 rounds to nearest, ties to even: minX 0, maxX 10, marker 2.5 with
            // 500 columns gives 125.
            int xPos1 = Convert.ToInt32(xLength * xDist / xRange);
            int yPos1 = Convert.ToInt32(yLength * yDist / yRange);

            int xPos2 = Convert.ToInt32(xLength * xDist2 / xRange);
            int yPos2 = Convert.ToInt32(yLength * yDist2 / yRange);

            // Swapping lets markers arrive in either order; loops below run upward over half-open
            // ranges.
            if (xPos2 < xPos1) {
                int xTmp = xPos1;
                xPos1 = xPos2;
                xPos2 = xTmp;
            }

            if (yPos2 < yPos1) {
                int xTmp = yPos1;
                yPos1 = yPos2;
                yPos2 = xTmp;
            }

            List<double> values = new List<double>();

            // One sum per column in [xPos1, xPos2), each over rows [yPos1, yPos2).
            for (int x = xPos1; x < xPos2; x++) {
                double sum = 0;
                for (int y = yPos1; y < yPos2; y++) {
                    sum = sum + grid[y, x];
                }
                values.Add(sum);
            }

            double diff = Math.Abs(markerX2 - markerX1);

            List<double> positions = new List<double>();

            // Keys are spread evenly from the smaller marker: markers 2 and 4 on 0..10 give 100
            // bins keyed 2, 2.02, … 3.98.
            for (int i = 0; i < values.Count; i++) {
                if (markerX1 < markerX2)
                    positions.Add((((double)i) * diff) / (double)values.Count + markerX1);
                else
                    positions.Add((((double)i) * diff) / (double)values.Count + markerX2);
            }

            for (int i = 0; i < positions.Count; i++)
                XHist.Add(positions[i], values[i]);

            return XHist;
        }


        /// <summary>
        /// Mirror of UpdateXHistogram: sums grid rows between the Y markers over the columns
        /// between the X markers, keyed by y position from the smaller Y marker.
        /// </summary>
        public static Dictionary<double, double> UpdateYHistogram(double minX, double maxX, double minY, 
                                                                                double maxY, double markerX1, double markerX2,
                                                                                double markerY1, double markerY2, double[,] grid,
                                                                                int xAxisId = 0) {
            Dictionary<double, double> YHist = new Dictionary<double, double>();

            markerY1 = Math.Min(Math.Max(markerY1, minY), maxY);

            markerY2 = Math.Min(Math.Max(markerY2, minY), maxY);

            double xRange = (double)(maxX - minX);
            double yRange = (double)(maxY - minY);

            double xDist = (double)markerX1 - minX;
            double xDist2 = (double)markerX2 - minX;
            double yDist = (double)markerY1 - minY;
            double yDist2 = (double)markerY2 - minY;

            double xLength = (double)grid.GetLength(1);
            double yLength = (double)grid.GetLength(0);

            int xPos1 = Convert.ToInt32(xLength * xDist / xRange);
            int yPos1 = Convert.ToInt32(yLength * yDist / yRange);

            int xPos2 = Convert.ToInt32(xLength * xDist2 / xRange);
            int yPos2 = Convert.ToInt32(yLength * yDist2 / yRange);

            if (xPos2 < xPos1) {
                int xTmp = xPos1;
                xPos1 = xPos2;
                xPos2 = xTmp;
            }

            if (yPos2 < yPos1) {
                int xTmp = yPos1;
                yPos1 = yPos2;
                yPos2 = xTmp;
            }

            List<double> values = new List<double>();

            // One sum per row in [yPos1, yPos2), each over columns [xPos1, xPos2).
            for (int y = yPos1; y < yPos2; y++) {
                double sum = 0;
                for (int x = xPos1; x < xPos2; x++) {
                    sum = sum + grid[y, x];
                }
                values.Add(sum);
            }

            double diff = Math.Abs(markerY2 - markerY1);

            List<double> positions = new List<double>();

            for (int i = 0; i < values.Count; i++) {
                if (markerY1 < markerY2)
                    positions.Add((((double)i) * diff) / (double)values.Count + markerY1);
                else
                    positions.Add((((double)i) * diff) / (double)values.Count + markerY2);
            }

            for (int i = 0; i < positions.Count; i++)
                YHist.Add(positions[i], values[i]);

            return YHist;
        }
    }
}
