/*
 * Checks the signal-processing helpers on inputs small enough to work by hand: 1-D and 2-D FFTs,
 * circular convolution and alignment, filter trimming, Gaussian kernels, matrix algebra, shifts,
 * impulse-response ratios, least squares and complex interpolation. The FFT and alignment calls
 * change the arrays passed in, so later asserts read the same variables.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Numerics;
using BELMEVEL;
using BELMEVEL.Filters;
using Xunit;

public class DspTests
{
    /// <summary>
    /// Rounds the real and imaginary parts to 4 decimals each, so round-off from a transform does
    /// not fail an exact expectation.
    /// </summary>
    static void Near(Complex expected, Complex actual)
    {
        Assert.Equal(expected.Real, actual.Real, 4);
        Assert.Equal(expected.Imaginary, actual.Imaginary, 4);
    }

    [Fact]
    public void FftOfFourSamplesAndBack()
    {
        // Forward works in place with no scaling: X0 = 1+2+3+4 = 10, X1 = 1 - 2i - 3 + 4i = -2+2i,
        // X2 = 1-2+3-4 = -2, and X3 is the conjugate of X1.
        var data = new Complex[] { 1, 2, 3, 4 };
        Assert.True(FFT_IFFT.Forward(data));
        Near(10, data[0]); Near(new Complex(-2, 2), data[1]); Near(-2, data[2]); Near(new Complex(-2, -2), data[3]);
        // Getting 1..4 back from the unscaled forward result means Inverse with true divides by N
        // = 4.
        Assert.True(FFT_IFFT.Inverse(data, true));
        for (int i = 0; i < 4; i++) Near(i + 1, data[i]);

        double[] mag = { 1, 2, 3, 4 };
        FFT_IFFT.ForwardMag(ref mag);
        Assert.Equal(Math.Sqrt(8), mag[1], 4);
        Assert.False(FFT_IFFT.Forward(new Complex[0]));
    }

    [Fact]
    public void TwoDimensionalFftKeepsRowMajorLayout()
    {
        var grid = new Complex[,] { { 1, 2, 3 }, { 4, 5, 6 } };
        // Sums over the 2 rows and 3 columns: [0,0] = 21; [1,0] = (1+2+3) - (4+5+6) = -9; [0,1] =
        // 5 + 7w + 9w² from the column sums 5, 7, 9 with w = e^(-2πi/3), which is -3 + i√3.
        FFT_IFFT.Forward(grid);
        Near(21, grid[0, 0]);
        Near(-9, grid[1, 0]);
        Near(new Complex(-3, Math.Sqrt(3)), grid[0, 1]);
        FFT_IFFT.Inverse(grid, true);
        Near(6, grid[1, 2]);
    }

    [Fact]
    public void ConvolutionWithUnitImpulseAndTwoDimensionalDelta()
    {
        double[] pattern = { 1, 5, 2, 7, 3, 0, 4, 6 };
        var result = Convolution.CircularConv(pattern, new double[] { 1, 0, 0, 0, 0, 0, 0, 0 });
        for (int i = 0; i < pattern.Length; i++) Assert.Equal(pattern[i], result[i], 4);
        // a filter longer than the pattern: the pattern is repeated, one period comes back
        result = Convolution.CircularConv(new double[] { 1, 2 }, new double[] { 0, 1, 0 });
        // The impulse at index 1 delays by one sample, so the period [1, 2] comes back rotated as
        // [2, 1].
        Assert.Equal(2, result[0], 4); Assert.Equal(1, result[1], 4);

        var image = new double[4, 6];
        image[1, 2] = 3; image[3, 5] = 1;
        // A 3x3 kernel with 1 at its centre leaves both points where they were, so the centre is
        // zero lag and the 4x6 size is kept.
        var smoothed = Convolution.CircularConv(image, new double[,] { { 0, 0, 0 }, { 0, 1, 0 }, { 0, 0, 0 } });
        Assert.Equal(3, smoothed[1, 2], 4);
        Assert.Equal(1, smoothed[3, 5], 4);
        Assert.Equal(0, smoothed[0, 0], 4);
        Assert.Equal(4, smoothed.GetLength(0));
    }

    [Fact]
    public void AlignSignalsFindsAKnownRotation()
    {
        double[] reference = { 0, 1, 4, 9, 3, -2, 5, 0, 1, 2, 0, -1 };
        double[] delayed = DSP_Helpers.CircularShift(3, reference);
        int shift = 0;
        // delayed was moved 3 places to the right; AlignSignals replaces it with the rotated-back
        // copy and reports 3 through shift.
        Convolution.AlignSignals(reference.Length, reference, ref delayed, ref shift);
        Assert.Equal(3, shift);
        for (int i = 0; i < reference.Length; i++) Assert.Equal(reference[i], delayed[i]);
        // a repeat call on the aligned signal keeps it, and the shift counts from the original
        Convolution.AlignSignals(reference.Length, reference, ref delayed, ref shift);
        Assert.Equal(3, shift);
        for (int i = 0; i < reference.Length; i++) Assert.Equal(reference[i], delayed[i]);
    }

    [Fact]
    public void ReduceFilterSizeCutsTheQuietRegion()
    {
        var filter = new List<double> { 9, 8, 7, 0, 0, 0, 0, 0, 0, 0, 6, 5 };
        // Of the 12 taps, 4 go. The sum 9+8+7+6+5 = 35 shows that all four were zeros from the
        // quiet middle and that both ends stay.
        Convolution.ReduceFilterSize(ref filter, 8);
        Assert.Equal(8, filter.Count);
        Assert.Equal(35, filter.Sum());
    }

    [Fact]
    public void GaussianFiltersAreNormalised()
    {
        // The 1-D impulse peaks at index 0, not at its centre, and sums to 1.
        var impulse = GaussianFilter.GetGaussianFilter(10, 7.5, 16, 1024);
        Assert.Equal(1, impulse.Sum(), 6);
        Assert.Equal(impulse.Max(), impulse[0]);

        var kernel = GaussianFilter.GetGaussianFilter2D(5, 1.0);
        Assert.Equal(1, kernel.Cast<double>().Sum(), 9);
        Assert.Equal(kernel[0, 1], kernel[1, 0]);
        Assert.True(kernel[2, 2] > kernel[1, 2]);
        Assert.Equal(1, GaussianFilter.GetGaussianFilter2D(4, 1.0).Cast<double>().Sum(), 9);

        var pulse = DSP_Helpers.GetGaussianFilter(64, 1e-12, 50e9);
        Assert.Equal(pulse.Max(), pulse[0], 6);
        Assert.Equal(1, pulse.Sum(), 6);
    }

    [Fact]
    public void MatrixInverseLuAndProducts()
    {
        var a = new[] { new double[] { 4, 7 }, new double[] { 2, 6 } };
        // det = 4·6 - 7·2 = 10, so the inverse is [[6, -7], [-2, 4]] / 10.
        var inv = DSP_Helpers.MatrixInverse(a);
        Assert.Equal(0.6, inv[0][0], 9); Assert.Equal(-0.7, inv[0][1], 9);
        Assert.Equal(-0.2, inv[1][0], 9); Assert.Equal(0.4, inv[1][1], 9);
        var identity = DSP_Helpers.MultiplyDoubleMatrices(a, inv);
        Assert.Equal(1, identity[1][1], 9); Assert.Equal(0, identity[0][1], 9);
        Assert.Equal(2, DSP_Helpers.MatrixTranspose(a)[0][1]);
        Assert.Throws<Exception>(() => DSP_Helpers.MatrixInverse(new[] { new double[] { 1, 2 } }));

        var c = new[] { new Complex[] { new Complex(0, 1), 0 }, new Complex[] { 0, 2 } };
        // Solves c·x = b: x0 = 1 / i = -i and x1 = 4 / 2 = 2.
        var x = DSP_Helpers.DivideComplexMatrices(c, new[] { new Complex[] { 1 }, new Complex[] { 4 } });
        Near(new Complex(0, -1), x[0][0]); Near(2, x[1][0]);
        Near(new Complex(0, 2), DSP_Helpers.MultiplyDoubleComplexMatrix(new[] { new double[] { 2 } }, new[] { new Complex[] { new Complex(0, 1) } })[0][0]);
    }

    [Fact]
    public void ShiftsValidationAndInterpolation()
    {
        // A positive count moves elements right, wrapping the last two to the front, and a
        // negative count moves them left. Normalize divides by the sum 4.
        Assert.Equal(new double[] { 4, 5, 1, 2, 3 }, DSP_Helpers.CircularShift(2, new double[] { 1, 2, 3, 4, 5 }));
        Assert.Equal(new List<double> { 3, 4, 5, 1, 2 }, DSP_Helpers.CircularShift(-2, new List<double> { 1, 2, 3, 4, 5 }));
        Assert.Equal(new List<double> { 0.25, 0.75 }, DSP_Helpers.Normalize(new double[] { 1, 3 }));
        Assert.Equal(2.5, DSP_Helpers.InterpolateLinear(2, 3, 1.5, 1, 2));
        var response = Enumerable.Range(0, 200).Select(i => i < 10 ? 1.0 : 0.01).ToList();
        // 10 is the pulse sum and 1.9 the sum of the 190 tail samples of 0.01; the expected value
        // is 500 + 95 = 595.
        Assert.Equal(10.0 / 0.02 + 1.9 / 0.02, DSP_Helpers.GetImpulseResponseValidationRatio(response), 6);
        var centred = Enumerable.Range(0, 200).Select(i => i >= 50 && i < 60 ? 1.0 : (i % 7) * 0.01).ToList();
        Assert.True(DSP_Helpers.GetImpulseResponseValidationRatio(centred, 5) > 100);
        // a pulse late in the response, and a response too short for a 1 % window
        var late = Enumerable.Range(0, 200).Select(i => i >= 150 && i < 160 ? 1.0 : 0.01).ToList();
        Assert.Equal(1e4, DSP_Helpers.GetImpulseResponseValidationRatio(late, 5), 6);
        Assert.Equal(1 / 0.0036, DSP_Helpers.GetImpulseResponseValidationRatio(centred.Take(99).ToList(), 1), 6);
    }

    [Fact]
    public void NativeLeastSquaresAndComplexInterpolation()
    {
        // y = 2 + 3 t, columns [1, t] stored column after column
        double[] t = { 0, 1, 2, 3 };
        double[] x = t.Select(v => 1.0).Concat(t).ToArray();
        double[] fv = new double[2];
        // The line fits all four points exactly, so mLdivide writes intercept 2 and slope 3 into
        // fv.
        DSP_Helpers.mLdivide(x, t.Select(v => 2 + 3 * v).ToArray(), fv);
        Assert.Equal(2, fv[0], 9); Assert.Equal(3, fv[1], 9);

        double[] fin = { 1e9, 2e9, 4e9 };
        var s = new[] { new Complex(1, 0), new Complex(0, 1), new Complex(-1, 0) };
        double[] fout = { 1.5e9, 3e9 };
        // 1.5 GHz lies midway between 1 and i, giving 0.5+0.5i; 3 GHz lies midway between i and
        // -1, giving -0.5+0.5i. The three functions take their arrays in different orders, and
        // IL_Interp fills sout.
        Near(new Complex(0.5, 0.5), DSP_Helpers.ml_linearInterp_c(fin, s, fout)[0]);
        Near(new Complex(-0.5, 0.5), DSP_Helpers.interp_Sparam_c(s, fin, fout)[1]);
        var sout = new Complex[2];
        DSP_Helpers.IL_Interp(s, fin, fout, sout);
        Near(new Complex(0.5, 0.5), sout[0]);
    }
}
