/*
 * Runs one- and two-dimensional complex discrete Fourier transforms in place on managed arrays
 * through single-precision FFTW. Each transform packs the values into interleaved real/imaginary
 * floats. Under one shared lock it allocates native buffers, plans, copies in, executes, copies
 * out and frees everything, so no plan or buffer outlives a call. The real-array wrappers turn
 * doubles into complex values with a zero imaginary part, run the one-dimensional transform and
 * keep either the magnitude or the real part. Values pass through float, so double inputs lose
 * precision.
 */
using FFTWSharp;
using System;
using System.Numerics;
using System.Linq;
using System.Runtime.InteropServices;
using System.Collections.Generic;
namespace BELMEVEL
{
    public static class FFT_IFFT
    {
        #region Member Variable
        /// <summary>
        /// Shared by every transform so that planning, execution and FFTW's global cleanup never
        /// run on two threads at once, since cleanup invalidates any plan still alive.
        /// </summary>
        public static object lockMonitor = new object();
        #endregion

        #region Member functions
        /// <summary>
        /// Replaces the caller's array, through ref, with the magnitude spectrum |X[k]|. Input
        /// {1,1,1,1} gives {4,0,0,0}, because the forward transform is unscaled.
        /// </summary>
        public static bool ForwardMag(ref double[] Data)
        {
            Complex[] comp = Data.Select(d => new Complex(d, 0)).ToArray();
            bool isComplete = Forward(comp);
            Data = comp.Select(com => com.Magnitude).ToArray();
            return isComplete;
        }

        /// <summary>
        /// Uses the scaled inverse, so a spectrum from Forward comes back at its original size.
        /// Taking magnitudes drops the sign of negative samples.
        /// </summary>
        public static bool InverseMag(ref double[] Data)
        {
            Complex[] comp = Data.Select(d => new Complex(d, 0)).ToArray();
            bool isComplete = Inverse(comp, true);
            Data = comp.Select(com => com.Magnitude).ToArray();
            return isComplete;
        }
        /// <summary>
        /// Keeps the real part, which preserves sign. For a conjugate-symmetric spectrum the
        /// imaginary parts are near zero, so this recovers a real signal.
        /// </summary>
        public static bool InverseReal(ref double[] Data)
        {
            Complex[] comp = Data.Select(d => new Complex(d, 0)).ToArray();
            bool isComplete = Inverse(comp, true);
            Data = comp.Select(com => com.Real).ToArray();
            return isComplete;
        }
        /// <summary>
        /// For real input the real part of each bin is the cosine component, and the sine component
        /// is dropped.
        /// </summary>
        public static bool ForwardReal(ref double[] Data)
        {
            Complex[] comp = Data.Select(d => new Complex(d, 0)).ToArray();
            bool isComplete = Forward(comp);
            Data = comp.Select(com => com.Real).ToArray();
            return isComplete;
        }

        /// <summary>
        /// Computes the unscaled forward DFT, X[k] = Σ x[j]·e^(−2πijk/n), and writes it back into
        /// Data. Returns false, leaving Data untouched, when the array is null or empty.
        /// </summary>
        public static bool Forward(Complex[] Data)
        {
            if (Data == null || Data.Length == 0)
                return false;
            int n = Data.Length;
            float[] orig = Data.SelectMany(c => new float[] { (float)c.Real, (float)c.Imaginary }).ToArray();
            float[] result = new float[n * 2];
            lock (lockMonitor)
            {
                // Bytes needed: n complex values × 2 floats × 4 bytes.
                IntPtr pin = fftwf.malloc(n * 4 * 2);
                IntPtr pout = fftwf.malloc(n * 4 * 2);
                // The plan is made before the input is copied, so planner scratch writes cannot
                // spoil the data. Estimate keeps planning cheap for a plan that is used once.
                IntPtr p = fftwf.dft_1d(n, pin, pout, fftw_direction.Forward, fftw_flags.Estimate);
                Marshal.Copy(orig, 0, pin, n * 2);

                fftwf.execute(p);
                Marshal.Copy(pout, result, 0, n * 2);

                // The plan is destroyed before its buffers are freed.
                fftwf.destroy_plan(p);
                fftwf.free(pin);
                fftwf.free(pout);
                fftwf.cleanup();
            }


            for (int i = 0; i < n; i++)
            {
                Data[i] = new Complex(result[2 * i], result[(2 * i) + 1]);
            }
            return true;
        }
        /// <summary>
        /// The backward DFT uses the +2πi exponent. FFTW leaves it unscaled, so the result is n
        /// times the true inverse unless scale is set.
        /// </summary>
        public static bool Inverse(Complex[] Data, bool scale)
        {
            if (Data == null || Data.Length == 0)
                return false;
            int n = Data.Length;
            float[] orig = Data.SelectMany(c => new float[] { (float)c.Real, (float)c.Imaginary }).ToArray();
            float[] result = new float[n * 2];
            lock (lockMonitor)
            {
                IntPtr pin = fftwf.malloc(n * 4 * 2);
                IntPtr pout = fftwf.malloc(n * 4 * 2);
                IntPtr p = fftwf.dft_1d(n, pin, pout, fftw_direction.Backward, fftw_flags.Estimate);
                Marshal.Copy(orig, 0, pin, n * 2);

                fftwf.execute(p);
                Marshal.Copy(pout, result, 0, n * 2);

                fftwf.destroy_plan(p);
                fftwf.free(pin);
                fftwf.free(pout);
                fftwf.cleanup();
            }


            // Dividing by n makes Inverse(Forward(x)) return x. For {1,1,1,1}, Forward gives
            // {4,0,0,0}, the backward sum gives {4,4,4,4}, and scaling returns ones.
            if (scale)
            {
                for (int i = 0; i < result.Length; i++)
                {
                    result[i] /= n;
                }
            }


            for (int i = 0; i < n; i++)
            {
                Data[i] = new Complex(result[2 * i], result[(2 * i) + 1]);
            }
            return true;
        }

        /// <summary>
        /// Only null is rejected. Elements are packed row by row, which is the row-major layout
        /// dft_2d(n, m, ...) expects, with m as the fast dimension.
        /// </summary>
        public static bool Forward(Complex[,] Data)
        {
            if (Data == null)
                return false;
            int n = Data.GetLength(0);
            int m = Data.GetLength(1);
            int n1 = n * m;
            List<float> tempData = new List<float>();
            for (int i = 0; i < n; i++)
            {
                for (int j = 0; j < m; j++)
                {
                    tempData.Add((float)Data[i, j].Real);
                    tempData.Add((float)Data[i, j].Imaginary);
                }
            }
            float[] orig = tempData.ToArray();

            float[] result = new float[n1 * 2];
            lock (lockMonitor)
            {
                IntPtr pin = fftwf.malloc(n1 * 4 * 2);
                IntPtr pout = fftwf.malloc(n1 * 4 * 2);
                IntPtr p = fftwf.dft_2d(n, m, pin, pout, fftw_direction.Forward, fftw_flags.Estimate);
                Marshal.Copy(orig, 0, pin, n1 * 2);

                fftwf.execute(p);
                Marshal.Copy(pout, result, 0, n1 * 2);

                fftwf.destroy_plan(p);
                fftwf.free(pin);
                fftwf.free(pout);
                fftwf.cleanup();
            }

            for (int i = 0; i < n; i++)
            {
                for (int j = 0; j < m; j++)
                {
                    // Element (i, j) is complex index m·i + j, so with m = 3 the element (1, 2)
                    // reads floats 10 and 11.
                    Data[i, j] = new Complex(result[2 * m * i + j * 2], result[2 * m * i + j * 2 + 1]);
                }
            }
            return true;
        }
        public static bool Inverse(Complex[,] Data, bool scale)
        {
            if (Data == null)
                return false;
            int n = Data.GetLength(0);
            int m = Data.GetLength(1);
            int n1 = n * m;
            List<float> tempData = new List<float>();
            for (int i = 0; i < n; i++)
            {
                for (int j = 0; j < m; j++)
                {
                    tempData.Add((float)Data[i, j].Real);
                    tempData.Add((float)Data[i, j].Imaginary);
                }
            }
            float[] orig = tempData.ToArray();

            float[] result = new float[n1 * 2];
            lock (lockMonitor)
            {
                IntPtr pin = fftwf.malloc(n1 * 4 * 2);
                IntPtr pout = fftwf.malloc(n1 * 4 * 2);
                IntPtr p = fftwf.dft_2d(n, m, pin, pout, fftw_direction.Backward, fftw_flags.Estimate);
                Marshal.Copy(orig, 0, pin, n1 * 2);

                fftwf.execute(p);
                Marshal.Copy(pout, result, 0, n1 * 2);

                fftwf.destroy_plan(p);
                fftwf.free(pin);
                fftwf.free(pout);
                fftwf.cleanup();
            }



            if (scale)
            {
                for (int i = 0; i < result.Length; i++)
                {
                    // The divisor is the total count n·m, so a 4×8 array is divided by 32.
                    result[i] /= n1;
                }
            }

            for (int i = 0; i < n; i++)
            {
                for (int j = 0; j < m; j++)
                {
                    Data[i, j] = new Complex(result[2 * m * i + j * 2], result[2 * m * i + j * 2 + 1]);
                }
            }
            return true;
        }

        #endregion
    }
}
