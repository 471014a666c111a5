/*
 * Calls the DSP library once per feature on small inputs whose results can be checked by hand, and
 * prints each result.
 */
using System;
using System.Linq;
using System.Numerics;
using BELMEVEL;
using BELMEVEL.Filters;

namespace Examples
{
    // 013 BELMEVEL: FFT (FFTW), convolution and alignment, Gaussian filters, matrix and interpolation helpers.
    static class DspExample
    {
        /// <summary>
        /// The imaginary sign is always shown: (3, -0.5) prints as 3-0.5i and (-2, 2) as -2+2i.
        /// </summary>
        static string Show(Complex c) { return string.Format("{0:0.###}{1:+0.###;-0.###}i", c.Real, c.Imaginary); }

        public static void Run()
        {
            var spectrum = new Complex[] { 1, 2, 3, 4 };
            // Forward and Inverse work in place: spectrum is printed after each call without being
            // reassigned.
            FFT_IFFT.Forward(spectrum);
            Console.WriteLine("FFT [1,2,3,4] = [" + string.Join(", ", spectrum.Select(Show)) + "]");
            FFT_IFFT.Inverse(spectrum, true);
            Console.WriteLine("IFFT back     = [" + string.Join(", ", spectrum.Select(Show)) + "]");

            double[] pattern = { 0, 1, 4, 9, 3, -2, 5, 0 };
            // The two-tap kernel is zero-padded to the pattern's length of 8. By the circular
            // convolution definition, output n is (x[n] + x[n-1]) / 2 with wrap-around, so n = 2
            // gives (1 + 4) / 2 = 2.5.
            var filtered = Convolution.CircularConv(pattern, new double[] { 0.5, 0.5, 0, 0, 0, 0, 0, 0 });
            Console.WriteLine("circular conv with [0.5,0.5] = [" + string.Join(", ", filtered.Select(v => v.ToString("0.##"))) + "]");
            double[] rotated = DSP_Helpers.CircularShift(3, pattern);
            int shift = 0;
            // Both rotated and shift are passed by ref, so the aligned signal and the shift found
            // come back in them.
            Convolution.AlignSignals(pattern.Length, pattern, ref rotated, ref shift);
            Console.WriteLine("AlignSignals: shift {0}, aligned [{1}]", shift, string.Join(", ", rotated));

            var gaussian = GaussianFilter.GetGaussianFilter(10, 7.5, 16, 256);
            Console.WriteLine("Gaussian impulse (10 Gb/s, 7.5 GHz): sum {0:0.###}, first {1}", gaussian.Sum(), string.Join(", ", gaussian.Take(4).Select(v => v.ToString("0.####"))));
            var kernel = GaussianFilter.GetGaussianFilter2D(3, 1.0);
            Console.WriteLine("Gaussian 3x3 kernel centre {0:0.####}, corner {1:0.####}", kernel[1, 1], kernel[0, 0]);

            // The determinant is 4·6 − 7·2 = 10, so the inverse is [[0.6, −0.7], [−0.2, 0.4]].
            var inverse = DSP_Helpers.MatrixInverse(new[] { new double[] { 4, 7 }, new double[] { 2, 6 } });
            Console.WriteLine("inverse of [[4,7],[2,6]] = [[{0:0.##}, {1:0.##}], [{2:0.##}, {3:0.##}]]", inverse[0][0], inverse[0][1], inverse[1][0], inverse[1][1]);
            double[] fv = new double[2];
            // Read column by column, the six values form rows (1, t) for t = 0, 1, 2. Since b = 1,
            // 3, 5 fits 1 + 2t exactly, the solution is 1 and 2.
            DSP_Helpers.mLdivide(new double[] { 1, 1, 1, 0, 1, 2 }, new double[] { 1, 3, 5 }, fv);
            Console.WriteLine("mLdivide fit of y = 1 + 2t: {0:0.###}, {1:0.###}", fv[0], fv[1]);
            var s = DSP_Helpers.interp_Sparam_c(new[] { new Complex(1, 0), new Complex(0, 1) }, new double[] { 1e9, 2e9 }, new double[] { 1.25e9 });
            Console.WriteLine("S at 1.25 GHz = " + Show(s[0]));
        }
    }
}
