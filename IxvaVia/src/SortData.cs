using System;

namespace IxvaVia
{
    public static class SortData
    {
        public static void Sort(ref double[] X, ref double[] Y)
        {
            // Sorts X ascending in place, moving each Y entry with its X.
            Array.Sort(X, Y);
        }
    }
}
