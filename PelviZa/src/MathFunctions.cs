using System;
using System.Collections.Generic;

namespace PelviZa
{
    public static class MathFunctions
    {
        /// <summary>
        /// Standard deviation of the values, each counted by its weight; the weighted mean and the
        /// variance are both divided by totalWeight (the graphs pass the whole grid's total).
        /// </summary>
        public static double Weighted_Std(List<double> values, List<double> weights, double totalWeight)
        {
            double mean = 0.0;
            for (int i = 0; i < values.Count; i++)
                mean += values[i] * weights[i];
            mean /= totalWeight;

            double variance = 0.0;
            for (int i = 0; i < values.Count; i++)
                variance += weights[i] * (values[i] - mean) * (values[i] - mean);
            return Math.Sqrt(variance / totalWeight);
        }
    }
}
