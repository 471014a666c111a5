/*
 * Builds smoothing kernels that sum to one. The one-dimensional kernel is made by sampling a
 * Gaussian frequency response and inverse-transforming it with FFT_IFFT, then trimming and
 * normalising it. The square two-dimensional kernel is computed directly in space.
 */
using FFTWSharp;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Numerics;
namespace BELMEVEL.Filters
{
    
    public static class GaussianFilter
    {
        #region Helper Functions

        /// <summary>
        /// Returns the gaussian transfer function value at a given frequency.
        /// The gaussian shape is : exp(-(ln(square_root(2)) / (cutoff * cutoff)) * f * f)
        /// </summary>
        /// <param name="f">frequency in Hz</param>
        /// <param name="cutoff">cutoff frequency in GHz</param>
        /// <returns>gaussian transfer function value</returns>
        private static double GetGaussianFilterValue(double f, double cutoff)
        {
            // Scaling by ln√2/fc² puts the 1/√2 point at f = fc: there the value is e^(−ln√2) ≈
            // 0.707, and at 2·fc it is e^(−4·ln√2) = 0.25.
            double cutoffn = cutoff * 1e9;

            double xmn = (Math.Log(Math.Sqrt(2)) / (cutoffn * cutoffn));

            double gaussian_val = Math.Exp(-xmn * f * f);
            return gaussian_val;
        }

        #endregion

        #region Gaussian filter generation
        /// <summary>
        /// Computes the normalized Gaussian impulse response with specified parameters
        /// </summary>
        /// <param name="lineRate">line rate in Gbps</param>
        /// <param name="cutoff">cutoff frequency in GHz</param>
        /// <param name="ptbResolution">number of points per bit</param>
        /// <param name="desiredNumSamples">number of samples of the impulse response</param>
        /// <returns></returns>
        public static List<double> GetGaussianFilter(double lineRate, double cutoff, int ptbResolution, int desiredNumSamples = 16000)
        {

            // The frequency span equals the sample rate, which is line rate × points per bit. At
            // 10 Gbps and 32 points per bit, a 100 ps bit gives a 3.125 ps step and a 320 GHz
            // span, so 16000 samples are about 20 MHz apart.
            double bitRate = lineRate * 1e9;
            double time_path = (1d / bitRate);
            double perturbation_period = time_path / ptbResolution;
            double max_frequency_kpn = 1d / perturbation_period;

            Complex[] fft_input = new Complex[desiredNumSamples];

            fft_input[0] = GetGaussianFilterValue(0, cutoff);
            var increment = max_frequency_kpn / (desiredNumSamples - 1);
            // Bins k and n−k get the same value, so the spectrum is real and even. The inverse is
            // then a real, even response centred on index 0, with its left half wrapped to the
            // end.
            for (int FreqIndex = 1; FreqIndex <= desiredNumSamples / 2; ++FreqIndex)
            {
                double f = FreqIndex * increment;
                var Hf = GetGaussianFilterValue(f, cutoff);

                fft_input[FreqIndex] = Hf;
                fft_input[desiredNumSamples - FreqIndex] = Complex.Conjugate(Hf);
            }
            if (!FFT_IFFT.Inverse(fft_input, true))
            {
                throw new Exception("Error in IFFT");
            }

            List<double> impulseResponse = fft_input.Select(r => r.Real).ToList();

            // The main lobe is kept from index 0 up to the first non-positive sample, and from the
            // end back to the last one. Everything between is zeroed, and the length stays n. If a
            // half has no non-positive sample, the indices meet at n/2 and nothing is zeroed.
            int frontIndex = 0;
            for (; frontIndex < impulseResponse.Count / 2; frontIndex++)
            {
                if (impulseResponse[frontIndex] <= 0)
                    break;
            }
            int endIndex = impulseResponse.Count - 1;
            for (; endIndex > impulseResponse.Count / 2; endIndex--)
            {
                if (impulseResponse[endIndex] <= 0)
                    break;
            }

            impulseResponse = Normalize(impulseResponse.Take(frontIndex).Concat(
                new double[(endIndex - frontIndex)]).Concat(
                impulseResponse.Skip(endIndex))).ToList();
            return impulseResponse;
        }

        /// <summary>
        /// Uses standard deviation weight. The 1/(2πσ²) factor cancels in the division by the sum,
        /// so only the shape matters. For length 3 the offsets run from −1 to 1 and the centre is
        /// [1,1].
        /// </summary>
        public static double[,] GetGaussianFilter2D(int length, double weight)
        {
            double[,] coefficients = new double[length, length];
            double sum = 0;

            int half = length / 2;
            double exponent = 0;
            double scale = 1 / ((2 * (Math.PI)) * Math.Pow(weight, 2));

            // An even length goes from -half to half-1, which is length values, so the centre sits
            // one step off the middle.
            for (int x = -half; x < length - half; x++)
            {
                for (int y = -half; y < length - half; y++)
                {
                    exponent = ((y * y) + (x * x)) / (2 * (weight * weight));
                    coefficients[x + half, y + half] = scale * Math.Exp(-1 * exponent);
                    sum += coefficients[x + half, y + half];
                }
            }
            for (int i = 0; i < length; i++)
            {
                for (int j = 0; j < length; j++)
                {
                    coefficients[i, j] = coefficients[i, j] * (1 / sum);
                }
            }
            return coefficients;
        }
        #endregion

        #region Normaliztion Functions
       
        
        /// <summary>
        /// Divides each value by the total so the result sums to one. A zero sum yields infinities
        /// or NaN.
        /// </summary>
        public static List<double> Normalize(IEnumerable<double> impulseResponse)
        {
            List<double> impulseResponseList = impulseResponse.ToList();
            double sum = impulseResponseList.Sum();

            for (int i = 0; i < impulseResponseList.Count; i++)
            {
                double temp = impulseResponseList.ElementAt(i) / sum;
                impulseResponseList[i] = temp;
            }
            return impulseResponseList;
        }
        #endregion

        #region Helper Math
        private static Func<int, int> Factorial = (x) => x < 0 ? -1 : x == 0 || x == 1 ? 1 : x * Factorial(x - 1);
        private static Complex LastBTresult = 0;
        #endregion
    }
}
