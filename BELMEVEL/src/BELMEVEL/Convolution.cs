using System;
using System.Collections.Generic;
using System.Linq;
using System.Numerics;
namespace BELMEVEL
{
    public static class Convolution
    {
        /// <summary>
        /// Length/Size of InputPattern = N * InputFilter, where N is integer. Treat InputPattern as filter and InputFilter as pattern and convolve them but end result length will be InputFilter length
        /// </summary>
        /// <param name="pattern"></param>
        /// <param name="filter"></param>
        /// <returns></returns>
        public static double[] CircularConv(IList<double> pattern, IList<double> filter, bool rotateFilterAsNeeded = false, bool treatPatternAsSecondFilter = false)
        {
            // With the flag set, the longer input is always treated as the pattern.
            List<double> p = treatPatternAsSecondFilter && pattern.Count < filter.Count ? filter.ToList() : pattern.ToList();
            List<double> f = treatPatternAsSecondFilter && pattern.Count < filter.Count ? pattern.ToList() : filter.ToList();
            // N is the smallest integer with N*p.Count >= f.Count. For example, p=4 and f=10 give
            // N=3, resLength=12 and 2 zero samples added to f.
            int N = 1;
            while (N * p.Count < f.Count) N++;
            int resLength = N * p.Count;
            if (f.Count < resLength)
            {
                var additPz = new double[resLength - f.Count];
                if (rotateFilterAsNeeded)
                {
                    // The zeros go into the filter's quietest region rather than onto its end, so
                    // the filter is not cut through a loud part when it wraps.
                    int minIdx = GetMinAmplitudeIdx(f);
                    f.InsertRange(minIdx, additPz);
                }
                else f.AddRange(additPz);
            }
            Complex[] pat = p.Select(d => new Complex(d, 0)).ToArray();
            Complex[] patN = new Complex[0];
            // The pattern is repeated N times so that its period matches resLength. One period,
            // p.Count samples, is returned.
            for (int i = 0; i < N; i++)
            {
                patN = patN.Concat(pat).ToArray();
            }
            FFT_IFFT.Forward(patN);
            Complex[] filt = f.Select(d => new Complex(d, 0)).ToArray();
            FFT_IFFT.Forward(filt);
            for (int i = 0; i < resLength; i++)
                patN[i] *= filt[i];
            FFT_IFFT.Inverse(patN, true);
            return patN.Select(c => c.Real).Take(p.Count).ToArray();
        }

        public static double[,] CircularConv(double[,] pattern, double[,] kernel)
        {
            //padding for not taking the cirular base signal that goes from 1.5F to 0.1F value as sudden large value caused by circular base (no hard and sharp discontinuity)
            int paddY = 100;
            int sizeN = pattern.GetLength(0) + paddY;
            int signalLength = pattern.GetLength(1);
            int kernelSize = kernel.GetLength(0);
            double[,] kern = new double[sizeN, signalLength];
            //circularly padding kernel
            for (int i = 0; i < kernelSize; i++)
            {
                for (int j = 0; j < kernelSize; j++)
                {
                    // The kernel centre is moved to index [0,0] with wrap-around, so the output is
                    // not shifted. For example, kernelSize 5 puts kernel[2,2] at [0,0]. Only
                    // GetLength(0) is read, so the kernel is taken as square.
                    kern[(sizeN + i - (kernelSize - 1) / 2) % sizeN, (signalLength + j - (kernelSize - 1) / 2) % signalLength] = kernel[i, j];
                }
            }
            Complex[,] pat = new Complex[sizeN, signalLength];
            Complex[,] ker = new Complex[sizeN, signalLength];
            for (int i = 0; i < sizeN; i++)
            {
                for (int j = 0; j < signalLength; j++)
                {
                    ker[i, j] = new Complex(kern[i, j], 0);
                    if (i < pattern.GetLength(0))
                        pat[i + paddY / 2, j] = new Complex(pattern[i, j], 0);
                }
            }
            var pf = pat;
            FFT_IFFT.Forward(pf);
            var kf = ker;
            FFT_IFFT.Forward(kf);
            for (int i = 0; i < sizeN; ++i)
            {
                for (int j = 0; j < signalLength; ++j)
                {
                    pf[i, j] *= kf[i, j];
                }
            }
            FFT_IFFT.Inverse(pf, true);
            double[,] output = new double[pattern.GetLength(0), signalLength];
            for (int i = 0; i < pattern.GetLength(0); ++i)
                for (int j = 0; j < signalLength; ++j)
                {
                    output[i, j] = pf[i + paddY / 2, j].Real;
                }
            return output;
        }

        /// <summary>
        /// Returns index of the min. amplitude region, found opposite to the window of max. amplitude with size 1/3 of the filter size
        /// </summary>
        /// <param name="filter"></param>
        /// <returns></returns>
        private static int GetMinAmplitudeIdx(List<double> filter)
        {
            int minFilterLength = filter.Count / 3;
            double minSum = 0;
            for (int i = 0; i < minFilterLength; i++)
            {
                minSum += Math.Abs(filter[i % filter.Count]);
            }
            int minStatIdx = 0;
            double maxSum = minSum;
            // This is a sliding sum of absolute values over a window of Count/3 samples, wrapping
            // at the end. It finds where the window with the most energy starts.
            for (int i = 1; i < filter.Count; i++)
            {
                minSum -= Math.Abs(filter[i - 1]);
                minSum += Math.Abs(filter[(i + minFilterLength - 1) % filter.Count]);
                if (minSum > maxSum)
                {
                    minStatIdx = i;
                    maxSum = minSum;
                }
            }

            //stable value 0 with no amplitude can be found somewhere at the end of pulse, but it should be somewhere in the middle between 0 and Fs/2 (Nyquist),
            //so it should be corrected
            return (minStatIdx + minFilterLength / 2 + filter.Count / 2) % filter.Count;
        }

        /// <summary>
        /// Returns Cross-correlation coefficient of aligned (shifted) signals
        /// </summary>
        /// <param name="patternLength">Length of the pattern</param>
        /// <param name="alignToSignal">Signal to whom aling the other signal</param>
        /// <param name="signalToAlign">Signal which will be shifted to align best to aligToSignal</param>
        /// <param name="shift">How many samples to shift</param>
        public static double AlignSignals(int patternLength, double[] alignToSignal, ref double[] signalToAlign, ref int shift)
        {
            if (alignToSignal.Length != signalToAlign.Length)
                throw new Exception("Cannot align two different patterns of different sampling");
            int patternLen = alignToSignal.Length;
            double norm = 0;
            // Convolving with the reversed reference gives the circular cross-correlation. The
            // index of its largest absolute value is the lag of best match, so an inverted match
            // also counts.
            var convolution = CircularConv(alignToSignal.Reverse().ToList(), signalToAlign.ToList());
            int maxConvIdx = 0;
            for (int i = 0; i < convolution.Length; ++i)
            {
                // The strict comparison keeps the first index when several peaks are equal. An
                // all-zero correlation returns norm 0 and index 0.
                if (Math.Abs(convolution[i]) > norm)
                {
                    norm = Math.Abs(convolution[i]);
                    maxConvIdx = i;
                }
            }
            // The correlation with the reversed reference peaks one sample before the lag, so the
            // lag is the peak index plus one. The signal is rotated left by the lag, and the lag is
            // added to the incoming shift, so on a repeat call the returned shift still counts from
            // the original signal. For example, length 100, peak at 30 and shift 0 give 31, and
            // the signal is rotated left by 31 samples.
            shift = (shift + maxConvIdx + 1) % patternLen;
            signalToAlign = signalToAlign.Concat(signalToAlign)
                .Skip((maxConvIdx + 1) % patternLen)
                .Take(patternLen).ToArray();
            return norm;
        }

        public static void ReduceFilterSize(ref List<double> filter, int maxSize)
        {
            if (filter.Count > maxSize)
            {
                int minIdx = GetMinAmplitudeIdx(filter);
                List<double> reducedFilter = new List<double>(maxSize);
                int diff = filter.Count - maxSize;
                int startIdx = minIdx - diff / 2;
                int endIdx = minIdx + diff / 2;
                if (startIdx >= 0 && endIdx < filter.Count)
                {
                    for (int i = 0; i < filter.Count; )
                    {
                        reducedFilter.Add(filter[i]);
                        // On reaching startIdx, the next diff samples are skipped, which cuts them
                        // out around minIdx.
                        if (++i == startIdx)
                            i += diff;
                    }
                }
                else
                {
                    // If the cut would cross an end, it wraps. The kept run from endIdx to
                    // startIdx comes out rotated. For example, Count=10, maxSize=6 and minIdx=1
                    // give start 9 and end 3, so samples 3 to 8 are kept.
                    if (startIdx < 0)
                        startIdx += filter.Count;
                    endIdx = startIdx + diff;
                    if (endIdx >= filter.Count)
                        endIdx -= filter.Count;
                    for (int i = endIdx; i < startIdx; i++)
                    {
                        reducedFilter.Add(filter[i]);
                    }
                }
                filter = reducedFilter;
            }
        }
    }
}
