using System;
using System.Collections.Generic;
using System.Linq;
using System.Numerics;
using System.Runtime.InteropServices;
using BELMEVEL;

/// <summary>
/// Static class for Math Helper functions
/// </summary>
namespace BELMEVEL
{
    public static class DSP_Helpers
    {
        private const string dll64Path = @"lib\mldivide64\ml4.dll";

        private const string dll32Path = @"lib\mldivide32\ml4.dll";

        private const string FENLATIA_HELPERS_PATH = @"FENLATIA_Helpers.dll";

        /// <summary>
        /// x / y with mldivide
        /// https://kr.mathworks.com/help/matlab/ref/double.mldivide.html
        /// </summary>
        [DllImport(dll64Path, EntryPoint = "mLdivide", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void mLdivide64(double[] x, double[] y, int sizeX, int sizeY, int ncolx, double[] fv);

        /// <summary>
        /// x / y with mldivide
        /// https://kr.mathworks.com/help/matlab/ref/double.mldivide.html
        /// </summary>
        [DllImport(dll32Path, EntryPoint = "mLdivide", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void mLdivide32(double[] x, double[] y, int sizeX, int sizeY, int ncolx, double[] fv);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "interp1q_Linear", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void performInterp1q(double[] originalT, double[] coefficients, double[] newT, double[] newCoefficients, int size0, int size1);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "interp1_Cubic", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void performInterp1_Cubic(double[] originalT, double[] coefficients, double[] newT, double[] newCoefficients, int size0, int size1);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "interp_Linear_Extrap", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void performInterp1_Linear_Extrap(double[] originalT, double[] coefficients, double[] newT, double[] newCoefficients, int size0, int size1);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "norm", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern double performInterp1_Vecto_Norm(double[] vector, int size);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "Filter", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void Filter(double[] p, double[] x, double[] y, double[] yout, int size0, int size1, int size2);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "erfcinv", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void erfcinv(double[] x, double[] yout, int size);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "Kron", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void Kron(double[] p, double[] x, double[] yout, int size0, int size1);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "Polyfit", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void polyfit(double[] p, double[] x, int degree, double[] yout, int size0, int size1);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "mod", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void mod(double[] x, double y, double[] yout, int size0);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "Butterworth_TF", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void Butterworth_TF(int Order, double[] freqs, double fc, int size, [Out] System.Numerics.Complex[] filter);
        /// <summary>
        /// Flips the order of the elements in the input buffers
        /// </summary>
        /// <param name="x">input buffer to be flip</param>
        /// <param name="yout">output buffer flipped</param>
        /// <param name="size0">size of the input and output buffer</param>
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "flipud", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void flipud(double[] x, double[] yout, int size0);

        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "median", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern double median(double[] x, int size0);
        [DllImport(FENLATIA_HELPERS_PATH, CallingConvention = CallingConvention.Cdecl, EntryPoint = "Eval_std", ExactSpelling = true)]
        public static extern double std(double[] x, int size0);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "unwrap", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void unwrap(double[] x, double[] yout, int size);
        
        /// <summary>
        /// Convolve two arrays of double values
        /// </summary>
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "conv", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void conv(double[] x, double[] y, double[] yout, int size0, int size1);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "Get_xtlk_noise_step", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern double Get_xtlk_noise_step(double[] x, double[] y, int size0, int size1, int samples_per_ui, double sigma_X);

        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "Polyval", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void Polyval(double[] x, Complex[] y, [Out] Complex[] output, int size0, int size1);

        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "td_ctle", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void td_ctle(double[] x, double[] y, int size0, double fb, double f_z, double f_p1, double f_p2, double kacdc_dB, double oversampling);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "get_pdf_from_sampled_signal", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern bool get_pdf_from_sampled_signal(double[] x, int L, double BinSize, ref IntPtr outx, ref IntPtr outy, ref double min, ref double bin, int size0, ref int size);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "get_pdf_from_sampled_signal_800G", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern bool get_pdf_from_sampled_signal_800G(double[] x, int L, double BinSize, ref IntPtr outx, ref IntPtr outy, ref double min, ref double bin, int size0, ref int size);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "d_cpdf", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern bool d_cpdf(double[] x, double[] y, double[] outx, double[] outy, int size0, int size1, int size2, double binsize, ref double min, ref double bin);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "interp_Linear_Extrap_Complex", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void interp_Linear_Extrap_Complex(double[] originalX, Complex[] coefficients, double[] newX, [Out][In] Complex[] newCoefficients, int sizeOriginalX, int sizeNewX);
        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "interp_Sparam", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        private static extern void IL_Interp(Complex[] Sin, double[] fin, int n1, double[] fout, int n2, Complex[] Sout);

        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "floatingDFE", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void floatingDFE(double[] hisi, int hisiSize, double N_b, double N_bf, double N_bg, double N_bmax, double bmaxg, double curval, double dfe_delta, double[] tap_loc, double[] tap_coef, double[] b);

        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "makePackage", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void makePackage(double[] f, int fSize, double pkg_len, double cpad, double cball, double pkg_z, double tau, double[] gamma0_a1_a2, int gammasize, double zref, double lcomp, double cbump,
        [Out] Complex[] s11, [Out] Complex[] s12, [Out] Complex[] s21, [Out] Complex[] s22);

        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "combineS4p", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void combineS4p(Complex[] s11in1, Complex[] s12in1, Complex[] s21in1, Complex[] s22in1, Complex[] s11in2, Complex[] s12in2, Complex[] s21in2, Complex[] s22in2, int size,
        [Out] Complex[] s11, [Out] Complex[] s12, [Out] Complex[] s21, [Out] Complex[] s22);

        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "synth_tline", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void synth_tline(double[] f, int fSize, double Z_c, double Z_0, double[] gamma_coeff, int gammasize, double tau, double d,
        [Out] Complex[] s11, [Out] Complex[] s12, [Out] Complex[] s21, [Out] Complex[] s22);

        [DllImport(FENLATIA_HELPERS_PATH, EntryPoint = "GetButterworthTF", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void GetButterworthTF(int order, double[] freq, int freqSize, double fc, [Out] Complex[] output);

        [DllImport("interp_Sparam.dll", EntryPoint = "ml_interp_Sparam")]
        public static extern void interp_Sparam(double[] sin, double[] fin, int N1, double[] fout, int Ns, [Out] Complex[] sout);

        [DllImport("interp_Sparam.dll", EntryPoint = "ml_interp_Sparam_C")]
        static extern void interp_Sparam_c(Complex[] sin, double[] fin, int N1, double[] fout, int Ns, [Out] Complex[] sout);
        [DllImport(FENLATIA_HELPERS_PATH, CallingConvention = CallingConvention.Cdecl, EntryPoint = "ml_linearInterp_c", ExactSpelling = true)]
        private static extern void ml_linearInterp_c(double[] originalT, Complex[] coefficients, double[] newT, [Out] Complex[] newCoefficients, int size0, int size1);
        /// <summary>
        /// Returns the impulse response validation ratio (IRVR).
        /// </summary>
        /// <param name="impulseResponse">The impulse response.</param>
        /// <returns>Impulse response validation ratio</returns>
        public static double GetImpulseResponseValidationRatio(List<double> impulseResponse)
        {
            // Area here means the sum of absolute sample values, with no time-step scaling, so the
            // ratio does not depend on sampling rate.
            int n = impulseResponse.Count();

            // calculate the area under the curve of the entire response 
            double totalPulseResponseAreaUnderCurve = 0;
            for (int i = 0; i < n; i++)
            {
                totalPulseResponseAreaUnderCurve += Math.Abs(impulseResponse[i]);
            }

            // calculate the area under the curve of the the last 1% of the response 
            double remnantArea = 0;
            // The tail starts at the truncated index 0.99 * n. For n = 250 that is index 247, so 3
            // samples. For n below 100 the tail is the whole response, and the ratio is 1 unless
            // everything is zero.
            for (int i = (int)(0.99 * n); i < n; i++)
            {
                remnantArea += Math.Abs(impulseResponse[i]);
            }

            // If every tail sample is zero, this double division gives Infinity, or NaN when the
            // whole response is zero. It does not throw.
            return totalPulseResponseAreaUnderCurve / remnantArea;
        }

        /// <summary>
        /// Gets the impulse response validation ratio (IRVR).
        /// </summary>
        /// <param name="impulseResponse">The impulse response.</param>
        /// <param name="windowPercentage">The window percentage (i.e. pulse width under consideration).</param>
        /// <returns>IRVR value</returns>
        public static double GetImpulseResponseValidationRatio(List<double> impulseResponse, int windowPercentage)
        {
            double maxVal = 0;
            int maxIdx = 0;
            double maxWindowSum = 0;
            int maxWindowSumIdx = 0;

            int n = impulseResponse.Count();
            // Integer division truncates. If windowPercentage * n is below 100, windowWidth is
            // raised to one sample.
            int windowWidth = Math.Max(1, (windowPercentage * n) / 100);
            // Integer arithmetic: for n = 1000 the guard band is 300 samples.
            int guardBand = ((30 * n) / 100); // 30% of the response kept between the pulse window and the remnant window

            // calc the initial window area, starting with the wrapped last value
            double windowSumNotImpResp = Math.Pow(impulseResponse[n - 1], 2);
            double ctrlSum = impulseResponse[n - 1];
            // For n = 1000 and windowPercentage = 2, windowWidth is 20, so indices 0 to 18 are
            // added here. Together with index 999 that gives 20 samples.
            for (int i = 0; i < (windowWidth) - 1; i++) // the last value (i.e. value at n-1 index) is already added
            {
                windowSumNotImpResp += Math.Pow(impulseResponse[i], 2);
                ctrlSum += impulseResponse[i];
            }

            for (int i = 0; i < n; i++)
            {
                // The window slides one sample to the right: the sample that just left at index
                // i-1 (wrapped to n-1 when i is 0) is removed, and the sample entering at
                // i+windowWidth-1 (mod n) is added. Both the energy and the signed sum are
                // updated.
                windowSumNotImpResp -= (Math.Pow(impulseResponse[(i - 1 + n) % n], 2));
                ctrlSum -= (impulseResponse[(i - 1 + n) % n]);

                windowSumNotImpResp += (Math.Pow(impulseResponse[(i + windowWidth - 1) % n], 2));
                ctrlSum += (impulseResponse[(i + windowWidth - 1) % n]);

                // A window counts as remnant only if it lies more than guardBand samples from the
                // peak window in both circular directions.
                bool farFromPeak = ((i - maxIdx + n) % n) > guardBand && ((maxIdx - i + n) % n) > guardBand;
                if (windowSumNotImpResp > Math.Abs(maxVal))
                {
                    // Before a new strongest window takes over, the previous strongest one is
                    // demoted to remnant candidate, but only if it is far from the new peak.
                    if (Math.Abs(maxVal) > maxWindowSum && farFromPeak)
                    {
                        maxWindowSum = Math.Abs(maxVal);
                        maxWindowSumIdx = maxIdx;
                    }
                    // The peak keeps the sign of the plain window sum, so a pulse that is mostly
                    // negative yields a negative ratio, while comparisons use the energy
                    // magnitude.
                    maxVal = windowSumNotImpResp * (ctrlSum < 0 ? -1 : 1);
                    maxIdx = i;
                }
                else if (windowSumNotImpResp > maxWindowSum && farFromPeak)
                {
                    maxWindowSum = windowSumNotImpResp;
                    maxWindowSumIdx = i;
                }
            }
            // In case of Zero Divide, reduce the window percentage and find out again the max val in the window

            if (maxWindowSum == 0)
            {
                if (windowPercentage > 1)
                    return GetImpulseResponseValidationRatio(impulseResponse, windowPercentage - 1);
                else
                    return 0;
            }
            // The result is signed window energy over remnant window energy. A larger magnitude
            // means the main pulse stands further above the tail.
            return maxVal / maxWindowSum;
        }

        /// <summary>
        /// Normalizes the specified impulse response.
        /// </summary>
        /// <param name="impulseResponse">The impulse response.</param>
        public static List<double> Normalize(IEnumerable<double> impulseResponse)
        {
            List<double> normalizedAmplitude = impulseResponse.ToList();
            // Normalization is by the signed sum, so afterwards the samples add up to 1. A zero
            // sum gives Infinity or NaN entries, and a negative sum flips every sign.
            double sum = normalizedAmplitude.Sum();
            for (int i = 0; i < normalizedAmplitude.Count; i++)
            {
                double normalizedValue = normalizedAmplitude.ElementAt(i) /
                                         sum;
                normalizedAmplitude[i] = normalizedValue;
            }
            return normalizedAmplitude;
        }

        /// <summary>
        /// Linearly interpolates the specified variable between y0, y1.
        /// (y0, x0) and (y1, x1) are the coordinates of two points, and you're trying to figure out a value at x.
        /// </summary>
        /// <param name="y0">The y0.</param>
        /// <param name="y1">The y1.</param>
        /// <param name="x">The x.</param>
        /// <param name="x0">The x0.</param>
        /// <param name="x1">The x1.</param>
        /// <returns></returns>
        public static double InterpolateLinear(double y0, double y1, double x, double x0, double x1)
        {
            // Equal x positions would divide by zero, so the midpoint of the two y values is
            // returned instead, whatever x is.
            if (x0 == x1)
            {
                return (y1 + y0) / 2;
            }
            // A NaN result, for example from infinite inputs, is mapped to 0 by comparing its
            // string form. Infinite results pass through unchanged.
            double interpolatedVal = (y0 + (y1 - y0) * (x - x0) / (x1 - x0)).ToString() == "NaN" ? 0 : y0 + (y1 - y0) * (x - x0) / (x1 - x0);
            return interpolatedVal;
        }

        /// <summary>
        /// Build a matrix.
        /// </summary>
        /// <param name="rows"></param>
        /// <param name="cols"></param>
        /// <returns></returns>
        public static double[][] MatrixCreate(int rows, int cols)
        {
            var result = new double[rows][];
            for (var i = 0; i < rows; ++i)
            {
                result[i] = new double[cols];
            }
            for (var i = 0; i < rows; ++i) // each row
                for (var j = 0; j < cols; ++j) // each col
                    result[i][j] = 0;
            return result;
        }

        /// <summary>
        /// Build a Complex matrix.
        /// </summary>
        /// <param name="rows"></param>
        /// <param name="cols"></param>
        /// <returns></returns>
        public static Complex[][] ComplexMatrixCreate(int rows, int cols)
        {
            var result = new Complex[rows][];
            for (var i = 0; i < rows; ++i)
            {
                result[i] = new Complex[cols];
            }
            for (var i = 0; i < rows; ++i) // each row
                for (var j = 0; j < cols; ++j) // each col
                    result[i][j] = 0;
            return result;
        }

        /// <summary>
        /// Function exchange the two matrix rows
        /// </summary>
        /// <param name="row1">row one</param>
        /// <param name="row2">row two</param>
        /// <param name="x">Matrix</param>
        /// <returns>Matrix</returns>
        public static Complex[][] ComplexMatrixSwapRows(int row1, int row2, Complex[][] x)
        {
            // The loop runs over x.Length, the row count. That is only the full row width for a
            // square matrix, as the inverse routines use.
            var rowsToCol = x.Length;
            for (int i = 0; i < rowsToCol; i++)
            {
                var myTemp = x[row1][i];
                x[row1][i] = x[row2][i];
                x[row2][i] = myTemp;
            }
            return x;
        }

        /// <summary>
        /// Computes the inverse of a square matrix
        /// </summary>
        /// <param name="matrix">Square matrix</param>
        /// <returns>The Inverse of the given square matrix</returns>
        public static double[][] MatrixInverse(double[][] matrix)
        {
            int n = matrix.Length;
            int n1 = matrix[0].Length;
            if (n != n1)
                throw new Exception("Attempt to MatrixInverse a non-square mattrix");
            int size = n;
            double[][] result = MatrixCreate(n, n);
            double[] b = new double[n];
            double[] x = new double[n];
            int[] indx = new int[n];
            double d;
            // The LU factors come back in a single matrix, with L below the diagonal, its unit
            // diagonal implied, and U on and above it. indx records the row swap made at each
            // step.
            double[][] luMatrix = MatrixDecomposition(matrix, indx, out d);
            // MatrixDecomposition as shown always returns a matrix, so in practice this null
            // branch is never taken.
            if (luMatrix == null)
                return null;
            // Column j of the inverse is the solution of A x = e_j, where e_j is the j-th unit
            // vector. b is reset in full before each solve because one vector is reused.
            for (int j = 0; j < n; ++j)
            {
                for (int i = 0; i < n; ++i)
                {
                    b[i] = 0;
                }
                b[j] = 1.0;
                x = MatrixBackSub(luMatrix, indx, b);
                for (int i = 0; i < n; ++i)
                {
                    result[i][j] = x[i];
                }
            }
            return result;
        }

        /// <summary>
        /// Computes the inverse of a square matrix of complex input
        /// </summary>
        /// <param name="matrix">Square matrix</param>
        /// <returns>The Inverse of the given square matrix</returns>
        public static Complex[][] ComplexMatrixInverse(Complex[][] matrix)
        {
            int n = matrix.Length;
            int n1 = matrix[0].Length;
            if (n != n1)
                throw new Exception("Attempt to MatrixInverse a non-square mattrix");
            int size = n;
            Complex[][] result = ComplexMatrixCreate(n, n);
            Complex[] b = new Complex[n];
            Complex[] x = new Complex[n];
            int[] indx = new int[n];
            Complex d;
            Complex[][] luMatrix = ComplexMatrixDecomposition(matrix, indx, out d);
            if (luMatrix == null)
                return null;
            // Each column of the inverse is solved against a unit vector, the same way as in the
            // real version.
            for (int j = 0; j < n; ++j)
            {
                for (int i = 0; i < n; ++i)
                {
                    b[i] = 0;
                }
                b[j] = 1.0;
                x = ComplexMatrixBackSub(luMatrix, indx, b);
                for (int i = 0; i < n; ++i)
                {
                    result[i][j] = (Complex)x[i];
                }
            }
            return result;
        }

        /// <summary>
        /// Performs LU decomposition of a square matrix
        /// </summary>
        /// <param name="matrix">A square matrix to be LU decomposed</param>
        /// <param name="indx">Row permutation indices</param>
        /// <param name="d">sign as +1/-1  = (-1/+1)^(num of row interchanges), used by Matrix Determinant</param>
        /// <returns>A lu decomposed matrix</returns>
        public static double[][] MatrixDecomposition(double[][] matrix, int[] indx, out double d)
        {
            int n = matrix.Length;
            int n1 = matrix[0].Length;
            if (n != n1)
                throw new Exception("Attempt to MatrixDecomposition a non-square mattrix");
            int size = n;

            int i, j, k, imax = 0;
            double big, dum, sum, temp;
            double[] vv = new double[size];
            d = 1.0;
            // get a copy of the matrix
            double[][] result = MatrixDuplicate(matrix);

            // Implicit scaling: vv[i] holds 1 / (largest magnitude in row i). Pivot choice then
            // compares entries relative to their row's scale, not their absolute size. An all-zero
            // row gets a scale of 0, so it can never win a pivot.
            for (i = 0; i < size; ++i)
            {
                big = 0.0;
                for (j = 0; j < size; ++j)
                {
                    temp = Math.Abs(result[i][j]);
                    if (temp > big)
                        big = temp;
                }
                if (big == 0.0)
                    vv[i] = 0;
                else
                    vv[i] = 1.0 / big;
            }
            // Crout's method, one column at a time. The first loop completes the U entries above
            // the diagonal. The second loop computes the candidates on and below the diagonal, and
            // the scaled largest of them becomes the pivot.
            for (j = 0; j < size; ++j)
            {
                for (i = 0; i < j; ++i)
                {
                    sum = result[i][j];
                    for (k = 0; k < i; ++k)
                    {
                        sum -= result[i][k] * result[k][j];
                    }
                    result[i][j] = sum;
                }
                big = 0.0;
                for (i = j; i < size; ++i)
                {
                    sum = result[i][j];
                    for (k = 0; k < j; ++k)
                    {
                        sum -= result[i][k] * result[k][j];
                    }
                    result[i][j] = sum;
                    dum = vv[i] * Math.Abs(sum);
                    // The comparison uses >=, so on ties the lowest row wins. Because big starts
                    // at 0, imax is always set within this column, even when every candidate is
                    // zero.
                    if (dum >= big)
                    {
                        big = dum;
                        imax = i;
                    }
                }
                if (j != imax)
                {
                    for (k = 0; k < size; ++k)
                    {
                        dum = result[imax][k];
                        result[imax][k] = result[j][k];
                        result[j][k] = dum;
                    }
                    d = -d;
                    // The scale factor moves with the swapped row. Row j's own scale is not needed
                    // again, so it is not written back.
                    vv[imax] = vv[j];
                }
                indx[j] = imax;

                // An exact zero pivot is replaced by 1e-20, so a singular matrix still factors and
                // later division does not fail. The result is then huge values instead of an
                // exception.
                if (result[j][j] == 0.0)
                    result[j][j] = 1e-20;
                // Entries below the pivot are divided by it to form the L multipliers. The last
                // column has no entries below the diagonal, so it is skipped.
                if (j != size - 1)
                {
                    dum = 1.0 / result[j][j];
                    for (i = j + 1; i < size; ++i)
                    {
                        result[i][j] *= dum;
                    }
                }

            }
            return result;
        }

        /// <summary>
        /// Performs LU decomposition of a square matrix of complex input
        /// </summary>
        /// <param name="matrix">A square matrix to be LU decomposed</param>
        /// <param name="indx">Row permutation indices</param>
        /// <param name="d">sign as +1/-1  = (-1/+1)^(num of row interchanges), used by Matrix Determinant</param>
        /// <returns>A lu decomposed matrix</returns>
        public static Complex[][] ComplexMatrixDecomposition(Complex[][] matrix, int[] indx, out Complex d)
        {
            int n = matrix.Length;
            int n1 = matrix[0].Length;
            if (n != n1)
                throw new Exception("Attempt to MatrixDecomposition a non-square mattrix");
            int size = n;

            int i, j, k, imax = 0;
            Complex big, sum, temp;
            Complex dum;
            Complex[] vv = new Complex[size];
            d = 1.0;
            // get a copy of the matrix
            Complex[][] result = ComplexMatrixDuplicate(matrix);

            // Each row scale is stored as a complex value with zero imaginary part. Magnitudes
            // drive the comparisons, so pivoting matches the real version.
            for (i = 0; i < size; ++i)
            {
                big = 0.0;
                for (j = 0; j < size; ++j)
                {
                    temp = result[i][j].Magnitude;
                    if (temp.Magnitude > big.Magnitude)
                        big = temp;
                }
                if (big.Magnitude == 0.0)
                    vv[i] = 0;
                else
                    vv[i] = 1.0 / big;
            }
            for (j = 0; j < size; ++j)
            {
                for (i = 0; i < j; ++i)
                {
                    sum = result[i][j];
                    for (k = 0; k < i; ++k)
                    {
                        sum -= result[i][k] * result[k][j];
                    }
                    result[i][j] = sum;
                }
                big = 0.0;
                for (i = j; i < size; ++i)
                {
                    sum = result[i][j];
                    for (k = 0; k < j; ++k)
                    {
                        sum -= result[i][k] * result[k][j];
                    }
                    result[i][j] = sum;
                    dum = vv[i] * sum.Magnitude;
                    if (dum.Magnitude >= big.Magnitude)
                    {
                        big = dum;
                        imax = i;
                    }
                }
                if (j != imax)
                {
                    for (k = 0; k < size; ++k)
                    {
                        dum = result[imax][k];
                        result[imax][k] = result[j][k];
                        result[j][k] = dum;
                    }
                    d = -d;
                    vv[imax] = vv[j];
                }
                indx[j] = imax;

                // As in the real version, an exact zero pivot becomes 1e-20 and no exception is
                // raised.
                if (result[j][j] == 0.0)
                    result[j][j] = 1e-20;
                if (j != size - 1)
                {
                    dum = 1.0 / result[j][j];
                    for (i = j + 1; i < size; ++i)
                    {
                        result[i][j] *= dum;
                    }
                }

            }
            return result;
        }

        /// <summary>
        /// Copy matrix
        /// </summary>
        /// <param name="matrix">matrix to be coppied</param>
        /// <returns>New copied matrix</returns>
        public static double[][] MatrixDuplicate(double[][] matrix)
        {
            var result = new double[matrix.Length][];
            // Every row is sized from row 0. A later row longer than row 0 would overflow its
            // copy, and a shorter one leaves trailing zeros.
            int columpCount = matrix[0].Length;
            for (int i = 0; i < result.Length; ++i) result[i] = new double[columpCount];
            for (int i = 0; i < matrix.Length; ++i) // copy the values
                for (int j = 0; j < matrix[i].Length; ++j)
                    result[i][j] = matrix[i][j];
            return result;
        }

        /// <summary>
        /// Copy complex matrix
        /// </summary>
        /// <param name="matrix">matrix to be coppied</param>
        /// <returns>New copied matrix</returns>
        public static Complex[][] ComplexMatrixDuplicate(Complex[][] matrix)
        {
            var result = new Complex[matrix.Length][];
            // As in the real version, all row widths are taken from row 0.
            int columpCount = matrix[0].Length;
            for (int i = 0; i < result.Length; ++i) result[i] = new Complex[columpCount];
            for (int i = 0; i < matrix.Length; ++i) // copy the values
                for (int j = 0; j < matrix[i].Length; ++j)
                    result[i][j] = matrix[i][j];
            return result;
        }

        /// <summary>
        /// Solves x for Ux = y
        /// </summary>
        /// <param name="luMatrix">Lower U triangular matrix</param>
        /// <param name="indx">Row permutation indices</param>
        /// <param name="b">Input vector (b)</param>
        /// <returns>solution of x</returns>
        public static double[] MatrixBackSub(double[][] luMatrix, int[] indx, double[] b)
        {
            int n = luMatrix.Length;
            int n1 = luMatrix[0].Length;
            if (n != n1)
                throw new Exception("Non-square LU mattrix");
            int ii = 0;
            int ip;
            int size = b.Length;
            double sum;
            double[] result = new double[b.Length];
            b.CopyTo(result, 0);
            // Forward substitution with L, applying the recorded row swaps in the same order the
            // decomposition made them. Because of the swap on the next lines, b is copied first so
            // the caller's vector is not changed.
            for (int i = 0; i < size; ++i)
            {
                ip = indx[i];
                sum = result[ip];
                result[ip] = result[i];
                // Since ii starts at 0 and is only set in the else branch, this branch is always
                // taken. Every earlier row is subtracted, which gives a plain forward solve.
                if (ii == 0)
                {
                    for (int j = ii; j <= i - 1; ++j)
                    {
                        sum -= luMatrix[i][j] * result[j];
                    }
                }
                else if (sum == 0.0)
                {
                    ii = i;
                }
                result[i] = sum;
            }

            // Back substitution with U, from the last row upward. Each step divides by a diagonal
            // that the decomposition kept from being exactly zero.
            for (int i = size - 1; i >= 0; --i)
            {
                sum = result[i];
                for (int j = i + 1; j < size; ++j)
                {
                    sum -= luMatrix[i][j] * result[j];
                }
                result[i] = sum / luMatrix[i][i];
            }
            return result;
        }

        /// <summary>
        /// Solves x for Ux = y
        /// </summary>
        /// <param name="luMatrix">Lower U triangular matrix</param>
        /// <param name="indx">Row permutation indices</param>
        /// <param name="b">Input vector (b)</param>
        /// <returns>solution of x</returns>
        public static Complex[] ComplexMatrixBackSub(Complex[][] luMatrix, int[] indx, Complex[] b)
        {
            int n = luMatrix.Length;
            int n1 = luMatrix[0].Length;
            if (n != n1)
                throw new Exception("Non-square LU mattrix");
            int ii = 0;
            int ip;
            int size = b.Length;
            Complex sum = 0;
            Complex[] result = new Complex[b.Length];
            b.CopyTo(result, 0);
            // The same permuted forward solve as the real version. Here too the first branch is
            // always taken.
            for (int i = 0; i < size; ++i)
            {
                ip = indx[i];
                sum = result[ip];
                result[ip] = result[i];
                if (ii == 0)
                {
                    for (int j = ii; j <= i - 1; ++j)
                    {
                        sum -= luMatrix[i][j] * result[j];
                    }
                }
                else if (sum == 0.0)
                {
                    ii = i;
                }
                result[i] = sum;
            }

            for (int i = size - 1; i >= 0; --i)
            {
                sum = result[i];
                for (int j = i + 1; j < size; ++j)
                {
                    sum -= luMatrix[i][j] * result[j];
                }
                result[i] = sum / luMatrix[i][i];
            }
            return result;
        }

        /// <summary>
        /// Multiply to matrix together c = A * B
        /// </summary>
        /// <param name="A"></param>
        /// <param name="B"></param>
        /// <returns></returns>
        public static Complex[][] MultiplyDoubleComplexMatrix(double[][] A, Complex[][] B)
        {
            int aRows = A.Length; int aCols = A[0].Length;
            int bRows = B.Length; int bCols = B[0].Length;
            Complex cij = 0;
            Complex[][] c = new Complex[aRows][];
            for (int i = 0; i < aRows; ++i)
            {
                c[i] = new Complex[bCols];
            }

            // On a size mismatch only a message is printed, and a matrix of zeros of size aRows by
            // bCols is returned, not an exception.
            if (aCols != bRows)
            {
                Console.WriteLine("matrix can't be multiplied !!");
            }
            else
            {
                for (int i = 0; i < aRows; ++i) // each row of A
                {
                    for (int j = 0; j < bCols; ++j) // each col of B
                    {
                        cij = 0;
                        for (int k = 0; k < aCols; ++k)
                        {
                            // inner loop to compute the various products and their sum
                            cij += A[i][k] * B[k][j];
                        }
                        c[i][j] = cij;
                    } //j
                } //i
            }
            return c;
        }

        /// <summary>
        /// Multiply to matrix together c = A * B
        /// </summary>
        /// <param name="A"></param>
        /// <param name="B"></param>
        /// <returns></returns>
        public static Complex[][] MultiplyComplexDoubleMatrix(Complex[][] A, double[][] B)
        {
            int aRows = A.Length; int aCols = A[0].Length;
            int bRows = B.Length; int bCols = B[0].Length;
            Complex cij = 0;
            Complex[][] c = new Complex[aRows][];
            for (int i = 0; i < aRows; ++i)
            {
                c[i] = new Complex[bCols];
            }

            if (aCols != bRows)
            {
                Console.WriteLine("matrix can't be multiplied !!");
            }
            else
            {
                for (int i = 0; i < aRows; ++i) // each row of A
                {
                    for (int j = 0; j < bCols; ++j) // each col of B
                    {
                        cij = 0;
                        for (int k = 0; k < aCols; ++k)
                        {
                            // inner loop to compute the various products and their sum
                            cij += A[i][k] * B[k][j];
                        }
                        c[i][j] = cij;
                    } //j
                } //i
            }
            return c;
        }

        /// <summary>
        /// Multiply to matrix together c = A * B
        /// </summary>
        /// <param name="A"></param>
        /// <param name="B"></param>
        /// <returns></returns>
        public static double[][] MultiplyDoubleMatrices(double[][] A, double[][] B)
        {
            int aRows = A.Length; int aCols = A[0].Length;
            int bRows = B.Length; int bCols = B[0].Length;
            double cij = 0;
            double[][] c = new double[aRows][];
            for (int i = 0; i < aRows; ++i)
            {
                c[i] = new double[bCols];
            }

            // Unlike the mixed-type versions, a size mismatch here throws. The result rows are
            // allocated before the check is made.
            if (aCols != bRows)
            {
                throw new Exception("matrix can't be multiplied !!");
            }
            
                for (int i = 0; i < aRows; ++i) // each row of A
                {
                    for (int j = 0; j < bCols; ++j) // each col of B
                    {
                        cij = 0;
                        for (int k = 0; k < aCols; ++k)
                        {
                            // inner loop to compute the various products and their sum
                            cij += A[i][k] * B[k][j];
                        }
                        c[i][j] = cij;
                    } //j
                } //i
            
            return c;
        }

        /// <summary>
        /// Tranpose the given matrix
        /// </summary>
        /// <param name="A"></param>
        /// <returns></returns>
        public static double[][] MatrixTranspose(double[][] A)
        {
            int aRows = A.Length; int aCols = A[0].Length;
            double[][] c = new double[aCols][];
            for (int i = 0; i < aCols; i++)
            {
                c[i] = new double[aRows];
            }
            for (int i = 0; i < aCols; i++) // each row 
                for (int j = 0; j < aRows; ++j) // each col
                    c[i][j] = A[j][i];
            return c;
        }

        /// <summary>
        /// Equivalent of C = A \ B (inverse of A multiplied by B)
        /// </summary>
        /// <param name="A"></param>
        /// <param name="B"></param>
        /// <returns></returns>
        public static Complex[][] DivideComplexMatrices(Complex[][] A, Complex[][] B)
        {
            int bRows = B.Length; int bCols = B[0].Length;
            Complex cij = 0;
            // The inverse is formed explicitly and then multiplied by B. A null from the inverse
            // would throw when its length is read on the next line.
            Complex[][] inverseA = ComplexMatrixInverse(A);
            int aRows = inverseA.Length; int aCols = inverseA[0].Length;
            Complex[][] c = new Complex[aCols][];
            for (int i = 0; i < aCols; ++i)
            {
                c[i] = new Complex[bCols];
            }

            // The product needs inverse(A) to have as many columns as B has rows. The inverse is
            // square, so checking its row count is the same check.
            if (aRows != bRows)
            {
                throw new Exception("matrix can't be divided !!");
            }
            
                for (int i = 0; i < aCols; ++i) // each row 
                    for (int j = 0; j < bCols; ++j) // each col
                    {
                        cij = 0;
                        for (int k = 0; k < aRows; ++k)
                        {
                            // take inverse of A and multiplies B
                            cij += inverseA[i][k] * B[k][j];
                        }
                        c[i][j] = cij;
                    } //i
                
            return c;
        }

        /// <summary>
        /// Delete from the right end of the list and paste them to its beginning in the same order
        /// </summary>
        public static void CircularShift(int idx, ref List<double> listTobeShifted)
        {
            // A non-negative idx rotates right by idx: for Count = 5 and idx = 2, skipping 3 and
            // appending the first 3 turns [a,b,c,d,e] into [d,e,a,b,c]. A negative idx rotates
            // left by -idx. Shift sizes beyond Count are not wrapped. Skip and Take clamp them, so
            // the list comes back unrotated.
            idx = idx >= 0 ? listTobeShifted.Count - idx : -idx;
            // A new list is assigned through ref, so other references to the caller's old list
            // still see the old order.
            listTobeShifted = listTobeShifted.Skip(idx).Concat(listTobeShifted.Take(idx)).ToList();
        }
        /// <summary>
        /// Delete from the right end of the list and paste them to its beginning in the same order
        /// </summary>
        public static List<double> CircularShift(int idx, List<double> listTobeShifted)
        {
            idx = idx >= 0 ? listTobeShifted.Count - idx : -idx;
            return listTobeShifted.Skip(idx).Concat(listTobeShifted.Take(idx)).ToList();
        }

        /// <summary>
        /// Delete from the right end of the list and paste them to its beginning in the same order
        /// </summary>
        public static double[] CircularShift(int idx, double[] listTobeShifted)
        {
            idx = idx >= 0 ? listTobeShifted.Length - idx : -idx;
            return listTobeShifted.Skip(idx).Concat(listTobeShifted.Take(idx)).ToArray();
        }

        /// <summary>
        /// v = x / y
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="fv"></param>
        public static void mLdivide(double[] x, double[] y, double[] fv)
        {
            // The native library is picked by pointer size, because a 64-bit process can only load
            // the 64-bit build and a 32-bit process only the 32-bit one.
            bool is64 = IntPtr.Size == 8;
            if (is64)
                mLdivide64(x, y, x.Length, y.Length, x.Length / y.Length, fv);
            else
                mLdivide32(x, y, x.Length, y.Length, x.Length / y.Length, fv);
        }
        /// <summary>
        /// Builds a Gaussian frequency response on a centered frequency grid, moves its peak to
        /// index 0, and returns the real part of the inverse FFT as the time-domain filter.
        /// </summary>
        public static List<double> GetGaussianFilter(int size, double ts, double cutoff)
        {
            double fs = 1.0 / ts;
            // The grid runs from -fs/2 up to fs/2 - df. For size = 4 and ts = 0.25 it is -2, -1,
            // 0, 1.
            double df = fs / size;
            var f = new List<double>();
            for (int i = 0; i < size; i++)
                f.Add((i * (df) - (fs / 2)));
            // ln(sqrt(2)) = ln(2) / 2, about 0.3466.
            double ln2 = Math.Log(Math.Sqrt(2));
            var pulse = new List<double>();
           double  gaussianDecayParameter = Math.Pow(Math.PI, 2) * Math.Pow(cutoff, 2) / (ln2);
            for (int i = 0; i < f.Count; i++)
                pulse.Add(Math.Exp(-(Math.Pow(Math.PI, 2) * Math.Pow(f[i], 2)) / gaussianDecayParameter));

            var max = pulse.Select(v => Math.Abs(v)).ToList().Max();
            // FindIndex returns the first peak. On the grid above the peak is at f = 0, index
            // size/2.
            var maxIndex = pulse.Select(v => Math.Abs(v)).ToList().FindIndex(v => v == max);

            // The shift is -maxIndex, so the list rotates left by maxIndex and the zero-frequency
            // peak lands at index 0.
            CircularShift(-maxIndex, ref pulse);
            var complexPulse = pulse.Select(v => new Complex(v, 0)).ToArray();
            // The FFT_IFFT.Inverse call works on the array in place, and only the real part is
            // kept.
            FFT_IFFT.Inverse(complexPulse, true);
            return complexPulse.Select(r => r.Real).ToList();
        }

        /// <summary>
        /// Interpolate to the specified frequency points (linear interp)
        /// </summary>
        public static void IL_Interp(Complex[] Sin, double[] fin, double[] fout, Complex[] Sout)
        {
            // The counts passed to the native routine come from the array lengths. Sout should
            // hold at least fout.Length elements, since the native code writes into it.
            IL_Interp(Sin, fin, Sin.Length, fout, fout.Length, Sout);
        }

        public static Complex[] ml_linearInterp_c(double[] originalT, Complex[] coefficients, double[] newT)
        {
            Complex[] newCoefficients = new Complex[newT.Length];
            // The output array is sized to the new grid, and the native routine fills it.
            ml_linearInterp_c(originalT, coefficients, newT, newCoefficients, originalT.Length, newT.Length);
            return newCoefficients;
        }
        public static Complex[] interp_Sparam_c(Complex[] sin, double[] fin, double[] fout)
        {
            Complex[] sout = new Complex[fout.Length];
            // The input length is taken from fin, so sin should have at least fin.Length entries.
            interp_Sparam_c(sin, fin, fin.Length, fout, fout.Length, sout);
            return sout;
        }
    }
}
