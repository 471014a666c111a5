/*
 * Drives TDRWrapper and its scope API against an instrument service at the local loopback address.
 * Connected returns a connected board wrapper. Measured returns one that has also been configured
 * for TDR or TDT with software averaging and has fetched a measurement. Scope returns the scope
 * wrapper after connectivity detection and a 512-sample, 2-channel configuration. Each test checks
 * its working path and also refused calls: bad addresses, out-of-range channels, gating bounds in
 * the wrong order, missing references and a BER counter that was never started.
 */
using System;
using System.IO;
using System.Linq;
using System.Numerics;
using FENLATIA.Wrapper;
using Xunit;

// The wrapper against the instrument stand-in (stubs/FENLATIA_TDT_API) on this machine.
public class TDRWrapperTests
{
    const string Local = "127.0.0.1";
    static readonly int[] All = { 1, 1, 1, 1, 1, 1, 1, 1 };

    /// <summary>
    /// Each test passes its own instance number, from 1 to 8.
    /// </summary>
    static TDRWrapper Connected(byte instance)
    {
        var tdr = new TDRWrapper(instance);
        Assert.True(tdr.APIConnect(Local, false));
        return tdr;
    }

    static TDRWrapper Measured(byte instance, PulseMode mode, int[] channels, out int samples)
    {
        var tdr = Connected(instance);
        double tb = 0, fb = 0;
        int fr = 0;
        samples = 0;
        // The sample count, time base and frequency values come back through the ref arguments. n
        // is then the length every per-channel array must have.
        Assert.True(tdr.APIConfigureTDR(mode, channels, AveragingType.Averaging_Software, 16, false, 25e9, 0.25, ref tb, ref samples, ref fb, ref fr));
        Assert.True(tdr.APIGetMeasurementData());
        return tdr;
    }

    static TDRWrapper Scope(SignalCoding coding, E_PatternLength pattern, ulong userPattern = 0)
    {
        var scope = new TDRWrapper();
        Assert.Equal(CONNMODE.ETHERNET, scope.FENLATIA_DetectConnectivity(Local));
        var cfg = new FENLATIAConfigurationParams
        {
            PulseMode = PulseMode.TDR, SamplesCount = 512, NumberOfChannels = 2, LineRate = 10e9, SamplingFrequency = 200e9,
            VoltageAmplitude = 400, Pattern = pattern, SignalCoding = coding, UserDefinedPattern = userPattern
        };
        // In the second test the same call fails after detection found nothing.
        Assert.True(scope.FENLATIA_Configure(cfg, new double[4]));
        return scope;
    }

    [Fact]
    public void ConnectIdentifiesTheBoardAndDisconnects()
    {
        var tdr = Connected(1);
        Assert.True(tdr.IsInitialized);
        Assert.Equal(CONNMODE.ETHERNET, tdr.APIDetectConnectivity(Local));
        var settings = tdr.GetBoardSettings();
        Assert.Equal(4016, settings.BoardId);
        Assert.Equal(3, settings.board_Model_Number);
        Assert.Equal(2.3, settings.FirmwareRev);
        Assert.False(settings.IsUsingNewSiLab);
        Assert.Equal("40161001", settings.serialNumber);
        Assert.True(tdr.APIReadFwOptions().DSO);
        Assert.Equal(0x203, tdr.APIGetFPGARev());
        Assert.True(tdr.APIDisconnect());
        // A second disconnect fails because the first one already closed the connection.
        Assert.False(tdr.APIDisconnect());
    }

    [Fact]
    public void NoInstrumentAtTheAddressFailsTheConnection()
    {
        var tdr = new TDRWrapper(2);
        Assert.False(tdr.APIConnect("", false));
        Assert.False(tdr.IsInitialized);
        // Neither a failed connect nor a failed detection marks the wrapper initialized, and
        // GetBoardInfo then reports id -1.
        Assert.Equal(CONNMODE.UNDETECTED, tdr.APIDetectConnectivity("no.such.board"));
        Assert.False(tdr.IsInitialized);
        int id = 0, model = 0;
        bool silab = true;
        tdr.GetBoardInfo(ref id, ref model, ref silab);
        Assert.Equal(-1, id);
        var scope = new TDRWrapper();
        // 300 is not a valid IPv4 octet. Without detection, Configure returns false.
        Assert.Equal(CONNMODE.UNDETECTED, scope.FENLATIA_DetectConnectivity("300.1.2.3"));
        Assert.False(scope.FENLATIA_Configure(new FENLATIAConfigurationParams { SamplesCount = 512, NumberOfChannels = 1, LineRate = 1e9, VoltageAmplitude = 100 }, new double[4]));
    }

    [Fact]
    public void BoardIdNumberingDemoSerialAndCachedState()
    {
        var tdr = Connected(3);
        var state = tdr.GetBoardState();
        ushort raw = 4321;
        Assert.True(tdr.APIAccessBoardRegister((ushort)Operation.Write, 0, 0x14, ref raw));
        // The board-id register write does not change the state cached at connect. GetBoardInfo
        // reads the new 4321 and reports silab true.
        Assert.Equal(state.BoardId, tdr.GetBoardState().BoardId);
        int id = 0, model = 0;
        bool silab = false;
        tdr.GetBoardInfo(ref id, ref model, ref silab);
        Assert.Equal(4321, id);
        Assert.True(silab);
        var demo = new TDRWrapper(4);
        Assert.True(demo.APIConnect("DEMO", false));
        // Connecting to DEMO succeeds, and the serial number reads as 0.
        Assert.Equal("0", demo.APIReadSerialNumber());
    }

    [Fact]
    public void RegistersTemperatureAndClockLock()
    {
        var tdr = Connected(5);
        ushort a = 0xBEEF, b = 0x1234, read = 0;
        tdr.AccessDaughterCardRegister(Operation.Write, 0x10, ref a);
        tdr.AccessDaughterCardRegister(Operation.Write, 0x11, ref b);
        tdr.AccessDaughterCardRegister(Operation.Read, 0x10, ref read);
        // Writing 0x1234 to the next register must not overwrite 0xBEEF at 0x10.
        Assert.Equal(0xBEEF, read);
        int cold = tdr.GetTemperature(0);
        Assert.True(tdr.APIEnableTx(All, true));
        // Enabling all transmitters must raise sensor 0's temperature above its earlier reading.
        Assert.True(tdr.GetTemperature(0) > cold);
        bool lol = false, los = false;
        tdr.GetLocksStatus(ref lol, ref los);
        Assert.True(los && lol);
        double tb = 0, fb = 0;
        int tr = 0, fr = 0;
        Assert.True(tdr.LineRateAndClockConfiguration(0, All, 0.25, ref tb, ref tr, ref fb, ref fr, false, true, (int)ClockMode.Loopback, 10e9, E_PatternLength.PRBS9, 0));
        tdr.GetLocksStatus(ref lol, ref los);
        // Both lock flags are set before configuration. A loopback clock setup clears lol, and the
        // same call with an external clock fails.
        Assert.False(lol);
        Assert.False(tdr.LineRateAndClockConfiguration(0, All, 0.25, ref tb, ref tr, ref fb, ref fr, false, true, (int)ClockMode.External, 10e9, E_PatternLength.PRBS9, 0));
    }

    [Fact]
    public void ConfigureKeepsTheSettings()
    {
        var tdr = Connected(6);
        var results = new double[4];
        var conf = new ConfigurationParams(PulseMode.TDT, All, 2048, true, 10e9, 1, E_PatternLength.PRBS7, 250, new int[4], new int[4], new int[4], samplingFrequency: 100e9);
        Assert.True(tdr.APIConfigure(conf, results));
        // results[0] equals 1 / 100e9 = 10 ps, one sample at the sampling frequency given, hence
        // the product of 1. results[1] is the 2048 samples and results[3] is half of that.
        Assert.Equal(1.0, results[0] * 100e9, 12);
        Assert.Equal(new[] { 2048.0, 1024 }, new[] { results[1], results[3] });
        double fs = 0;
        Assert.True(tdr.APIGetSamplingFrequency(ref fs));
        Assert.Equal(100e9, fs);
        // A line rate of 0 is refused.
        Assert.False(tdr.APIConfigure(new ConfigurationParams(PulseMode.TDT, All, 2048, true, 0, 1, E_PatternLength.PRBS7, 250, new int[4], new int[4], new int[4]), results));
        Assert.True(tdr.APIInitializePreset(new[] { 1, 2 }) && tdr.APIGetPresetSate());
        // Because of the ||, the assert passes only if both calls return false: preset 99 fails
        // and the preset state reads false afterwards.
        Assert.False(tdr.APIInitializePreset(new[] { 99 }) || tdr.APIGetPresetSate());
        Assert.True(tdr.APISetTx7Taps(new[] { 0 }, new[] { new[] { 0, 0, -1, 6, -1, 0, 0 } }));
        // Channel numbers run from 0 to 7, so channel 8 is refused.
        Assert.False(tdr.APISetTx7Taps(new[] { 8 }, new[] { new int[7] }));
        Assert.True(tdr.APISetBoardInDSOMode());
        // After the board is switched to DSO mode, TDR measurement data can no longer be fetched.
        Assert.False(tdr.APIGetMeasurementData());
    }

    [Fact]
    public void TdrMeasurementPerChannelGatingAndMedian()
    {
        int[] channels = { 1, 0, 1, 0, 0, 0, 0, 0 };
        var tdr = Measured(7, PulseMode.TDR, channels, out int n);
        var y = Enumerable.Range(0, TDRWrapper.MAX_CHANNELS).Select(i => new double[n]).ToArray();
        // Read counts are given per channel: n for the enabled channels 0 and 2, and 0 for the
        // rest. Reading disabled channel 1 on its own gives -1.
        Assert.Equal(new[] { n, 0, n, 0, 0, 0, 0, 0 }, tdr.APIReadTDRValues(ref y));
        Assert.NotEqual(0, y[2][n - 1]);
        var one = new double[n];
        Assert.Equal(-1, tdr.APIReadTDRChannel(ref one, 1));
        Assert.Equal(n, tdr.APIReadTDRChannel(ref one, 2));
        double tb = 0;
        Assert.True(tdr.APIGetTimeBase(ref tb));
        Assert.Equal(5.0, tb * 1e12, 9);
        int g0 = 0, g1 = 0;
        // Gating bounds must be given with the start before the end.
        Assert.True(tdr.APISetGatingBoundaries(2, 10, 500));
        Assert.False(tdr.APISetGatingBoundaries(2, 500, 10));
        Assert.True(tdr.APIGetGatingBoundaries(2, ref g0, ref g1));
        Assert.Equal(new[] { 10, 500 }, new[] { g0, g1 });
        // Window 3 with shortened edges gives [1,2] → 1.5, [1,2,9] → 2, [2,9,3] → 3, [9,3,4] → 4,
        // [3,4,5] → 4 and [4,5] → 4.5; a two-value window takes the mean of its pair.
        Assert.Equal(new[] { 1.5, 2, 3, 4, 4, 4.5 }, tdr.APIMedianSlidingWindow(new[] { 1.0, 2, 9, 3, 4, 5 }, 3));
        // A calibration file that does not exist makes the measurement call fail.
        Assert.False(tdr.APIGetMeasurementData(new[] { Path.Combine(Path.GetTempPath(), "no-such-calibration.txt") }));
    }

    [Fact]
    public void SParametersAgainstTheReference()
    {
        var tdr = Measured(8, PulseMode.TDT, All, out int n);
        var reference = Enumerable.Range(0, 16).Select(i => new double[n]).ToArray();
        Assert.Equal(n, tdr.SetSparameterReference(reference));
        var freq = new double[n / 2];
        var s21 = Enumerable.Range(0, TDRWrapper.MAX_CHANNELS).Select(i => new Complex[n / 2]).ToArray();
        // Channel 0 gets reference[0] and channel 1 gets null. n samples give n/2 frequency
        // points.
        int points = tdr.CalculateSParameters(new[] { 0, 1 }, new[] { reference[0], null }, 1, freq, s21, n / 2);
        Assert.Equal(n / 2, points);
        // channel 1 had no reference and stays empty
        Assert.NotEqual(Complex.Zero, s21[0][0]);
        Assert.Equal(Complex.Zero, s21[1][5]);
        Assert.True(tdr.FENLATIAGet3dBBandwidth(freq, s21[0], true, 0) > 0);

        var scope = Scope(SignalCoding.NRZ, E_PatternLength.PRBS7);
        var y = Enumerable.Range(0, TDRWrapper.MAX_CHANNELS).Select(i => new double[512]).ToArray();
        var ohm = Enumerable.Range(0, TDRWrapper.MAX_CHANNELS).Select(i => new double[512]).ToArray();
        scope.FENLATIA_ReadTDRValues(new int[TDRWrapper.MAX_CHANNELS], y, ohm, AveragingType.None, 1);
        var sref = new double[TDRWrapper.MAX_CHANNELS, 512];
        Assert.Equal(512, scope.FENLATIA_GetSparameterReference(sref));
        var f = new double[256];
        var sdd = new[] { new Complex[256] };
        // One differential pair at a resolution of 256 fills 256 frequency points from the
        // 512-sample reference.
        Assert.Equal(256, scope.FENLATIA_CalculateSdd21(sref, 512, new FENLATIASparamConfig { nPairs = 1, frequencyResolution = 256 }, f, sdd));
        var fixture = new[] { new Complex(0.5, 0.5), new Complex(0.5, -0.5) };
        var removed = scope.FENLATIA_DeEmbedSparam(f, sdd[0], new[] { 0.0, f[255] }, fixture);
        // At f[255] the fixture is exactly its second point. Multiplying the de-embedded value
        // back by that point must restore the measured Sdd21.
        Assert.True(Complex.Abs(removed[255] * fixture[1] - sdd[0][255]) < 1e-9);
    }

    [Fact]
    public void ScopeAnalysisOnAHandle()
    {
        var scope = Scope(SignalCoding.NRZ, E_PatternLength.UserDefined, 0xCCCCCCCCCCCCCCCC);
        int n = 512;
        var xPattern = new double[2][];
        var xEye = new double[2][];
        var locks = new bool[2];
        var results = new double[2][];
        // The call fills the per-channel arrays passed in and returns the captured samples, and
        // both channels must report lock.
        var y = scope.FENLATIA_CaptureData(n, 2, xPattern, xEye, locks, results);
        Assert.Equal(new[] { true, true }, locks);
        Assert.True(scope.FENLATIA_GetTHD(n, xPattern[0], y[0], 0xCCCCCCCCCCCCCCCC, 7, MLTDRTHDMODE.FENLATIA_THD_PERCENT) > 0);
        var vrms = new double[3];
        Assert.True(scope.FENLATIA_GetVrms(xPattern[0], y[0], vrms));
        Assert.True(scope.FENLATIA_GetNoiseProfile(xEye[0], y[0], xPattern[0], new double[n]));

        var pam4 = Scope(SignalCoding.PAM4, E_PatternLength.PRBS9);
        y = pam4.FENLATIA_CaptureData(n, 2, xPattern, xEye, locks, results);
        var rlm = new double[5];
        Assert.True(pam4.FENLATIA_GetPAM4RLM(2 * n, xPattern[0], xEye[0], y[0], new double[3], rlm));
        var current = new double[5];
        Assert.True(pam4.FENLATIA_GetCurrentPAM4RLM(current));
        // FENLATIA_GetCurrentPAM4RLM returns the values that the last RLM calculation produced.
        Assert.Equal(rlm, current);

        var tdr = Enumerable.Range(0, TDRWrapper.MAX_CHANNELS).Select(i => new double[n]).ToArray();
        var ohm = Enumerable.Range(0, TDRWrapper.MAX_CHANNELS).Select(i => new double[n]).ToArray();
        Assert.Equal(n, scope.FENLATIA_ReadTDRValues(new int[TDRWrapper.MAX_CHANNELS], tdr, ohm, AveragingType.Averaging_Software, 8));
        var offset = new int[TDRWrapper.MAX_CHANNELS];
        Assert.True(scope.FENLATIA_Deskew(offset));
        scope.FENLATIA_ReadTDRValues(offset, tdr, ohm, AveragingType.None, 1);
        // After the deskew offsets are applied, channels 0 and 7 cross 100 at the same sample.
        Assert.Equal(Array.FindIndex(tdr[0], v => v > 100), Array.FindIndex(tdr[7], v => v > 100));
        var ps = new double[n];
        var metres = new double[n];
        Assert.True(scope.FENLATIA_CalculateXValues(n, 0.5, ps, metres));
        // At 200 GHz sampling one sample is 5 ps, so sample 200 is 1000 ps, or 1e-9 s. The
        // distance is that time times the speed of light, halved, and times the 0.5 passed in,
        // about 0.0749 m.
        Assert.Equal(1000, ps[200], 6);
        Assert.Equal(0.5 * 299792458 * 1e-9 / 2, metres[200], 9);
    }

    [Fact]
    public void RealtimeBerFollowsTheChannels()
    {
        var scope = Scope(SignalCoding.PAM4, E_PatternLength.PRBS7);
        Assert.True(scope.FENLATIA_SetTxOff(new[] { 3 }, true));
        // Reading BER before the counter has been started fails.
        Assert.False(scope.FENLATIA_ReadRealtimeBER(new uint[4], new ulong[4], new double[4]));
        Assert.True(scope.FENLATIA_StartRealtimeBER());
        System.Threading.Thread.Sleep(50);
        Assert.True(scope.FENLATIA_StopRealtimeBER());
        var ms = new uint[4];
        var errors = new ulong[4];
        var ber = new double[4];
        Assert.True(scope.FENLATIA_ReadRealtimeBER(ms, errors, ber));
        // About 50 ms pass between start and stop; the 45 ms bound leaves slack for the timer.
        Assert.True(ms[0] >= 45);
        Assert.True(scope.FENLATIA_PRBSVerfication(0));
        // Channel 3's transmitter was turned off, so its PRBS check fails while channel 0 passes.
        // A user-defined NRZ pattern also fails the check.
        Assert.False(scope.FENLATIA_PRBSVerfication(3));
        var msb = new double[4];
        var lsb = new double[4];
        Assert.True(scope.FENLATIA_ReadBerMSBLSB(msb, lsb));
        Assert.False(Scope(SignalCoding.NRZ, E_PatternLength.UserDefined, 0xAA).FENLATIA_PRBSVerfication(0));
    }
}
