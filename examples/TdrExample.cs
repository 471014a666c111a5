/*
 * Drives one TDRWrapper, tdr, through connection, identification, registers, line-rate and pattern
 * setup, a TDT measurement and S-parameters. A second object, scope, then runs capture analysis,
 * impedance, Sdd21 and realtime BER, and finally tdr is disconnected. Most results come back
 * through ref parameters or through arrays the example allocates and the calls fill, so buffer
 * sizes follow counts returned by an earlier configure call. cfg is changed in place several
 * times, and each change is followed by a fresh FENLATIA_Configure before the next capture or
 * read.
 */
using System;
using System.Linq;
using System.Numerics;
using FENLATIA.Wrapper;

namespace Examples
{
    // 006 FENLATIAWrapper: the jobs of the TDR/TDT wrapper against the instrument stand-in
    // (stubs/FENLATIA_TDT_API), which answers on an address of this machine.
    static class TdrExample
    {
        const string Address = "127.0.0.1";
        /// <summary>
        /// Eight entries, each 1, handed to every call here that takes a channel array.
        /// </summary>
        static readonly int[] AllChannels = { 1, 1, 1, 1, 1, 1, 1, 1 };

        public static void Run()
        {
            var tdr = new TDRWrapper(0);

            // 1. Connect and identify the board.
            Console.WriteLine("connectivity: " + tdr.APIDetectConnectivity(Address));
            // The second argument is false here, while the TDR view passes true.
            Console.WriteLine("connect " + Address + ": " + tdr.APIConnect(Address, false) + ", initialized " + tdr.IsInitialized);
            var settings = tdr.GetBoardSettings();
            Console.WriteLine("board " + settings.BoardId + ", model " + settings.board_Model_Number + ", serial " + settings.serialNumber
                + ", firmware " + settings.FirmwareRev + ", FPGA 0x" + tdr.APIGetFPGARev().ToString("x"));
            var options = tdr.APIReadFwOptions();
            Console.WriteLine("options: " + options.Channels + " channels, TDR " + options.TDR + ", TDT " + options.TDT + ", DSO " + options.DSO + ", BER " + options.BER);

            // 2. Registers, temperature, clock lock.
            bool lol = false, los = false;
            // The status is read once now and again after the line-rate setup, so the two
            // printouts can be compared.
            tdr.GetLocksStatus(ref lol, ref los);
            Console.WriteLine("clock status read " + los + ", loss of lock " + lol);
            ushort data = 0x1234, back = 0;
            // Writes 0x1234 to register 0x40, then reads the register into back, which starts at
            // 0.
            tdr.AccessDaughterCardRegister(Operation.Write, 0x40, ref data);
            tdr.AccessDaughterCardRegister(Operation.Read, 0x40, ref back);
            // The method group makes four calls, GetTemperature(0) through GetTemperature(3).
            Console.WriteLine("daughter card 0x40 = 0x" + back.ToString("x") + ", temperatures " + string.Join(" ", Enumerable.Range(0, 4).Select(tdr.GetTemperature)));

            // 3. Configure line rate, clock, pattern, taps, averaging, presets.
            double timeBase = 0, freqBase = 0;
            int timeRes = 0, freqRes = 0;
            // The enums are passed as int, and timeBase, timeRes, freqBase and freqRes come back
            // through ref. The value 10e9 is the 10 Gb/s printed below.
            bool ok = tdr.LineRateAndClockConfiguration((int)PulseMode.TDT, AllChannels, 0.25, ref timeBase, ref timeRes, ref freqBase, ref freqRes,
                false, true, (int)ClockMode.Loopback, 10e9, E_PatternLength.PRBS7, 0);
            tdr.GetLocksStatus(ref lol, ref los);
            Console.WriteLine("line rate 10 Gb/s: " + ok + ", loss of lock now " + lol);
            // Concatenation evaluates left to right, so pattern, taps, transmitter enable, preset
            // setup and preset read happen in that order. The taps are one row of seven values for
            // channel 0.
            Console.WriteLine("tx pattern " + tdr.ConfigureTxPattern(AllChannels, 0, 0xF0F0) + ", taps " + tdr.APISetTx7Taps(new[] { 0 }, new[] { new[] { 0, 0, -1, 8, -2, 0, 0 } })
                + ", tx on " + tdr.APIEnableTx(AllChannels, true) + ", presets " + tdr.APIInitializePreset(new[] { 0, 3 }) + "/" + tdr.APIGetPresetSate());
            var results = new double[4];
            var conf = new ConfigurationParams(PulseMode.TDT, AllChannels, 1024, true, 10e9, 1, E_PatternLength.PRBS7, 250,
                new int[4], new int[4], new int[4]);
            // results[0] is printed as seconds times 1e12, so 1e-12 shows as 1 ps.
            Console.WriteLine("configure: " + tdr.APIConfigure(conf, results) + ", time step " + results[0] * 1e12 + " ps, " + results[1] + " samples");
            tdr.APISetAmountAndTypeOfAveraging(AveragingType.Averaging_Software, 4);
            Console.WriteLine("DSO mode: " + tdr.APISetBoardInDSOMode());

            // 4. TDR measurement.
            ok = tdr.APIConfigureTDR(PulseMode.TDT, AllChannels, AveragingType.Averaging_Software, 8, true, 25e9, 0.25,
                ref timeBase, ref timeRes, ref freqBase, ref freqRes);
            // The configure call above overwrote timeBase, timeRes, freqBase and freqRes from the
            // line-rate call, and the buffers below are sized from these new values.
            Console.WriteLine("configure TDT: " + ok + ", " + timeRes + " samples of " + timeBase * 1e12 + " ps, " + freqRes + " frequencies of " + freqBase / 1e6 + " MHz");
            Console.WriteLine("measure: " + tdr.APIGetMeasurementData());
            var y = Enumerable.Range(0, TDRWrapper.MAX_CHANNELS).Select(i => new double[timeRes]).ToArray();
            int[] sizes = tdr.APIReadTDRValues(ref y);
            var ch2 = new double[timeRes];
            int n2 = tdr.APIReadTDRChannel(ref ch2, 2);
            double fs = 0;
            tdr.APIGetSamplingFrequency(ref fs);
            // ch2[n2 - 1] is the last sample read, so n2 must be at least 1 or the index throws.
            Console.WriteLine("read " + string.Join(",", sizes) + " samples; channel 2 (" + n2 + "): start " + ch2[0].ToString("F4") + " V, end " + ch2[n2 - 1].ToString("F4") + " V; Fs " + fs / 1e9 + " GS/s");
            int g0 = 0, g1 = 0;
            tdr.APISetGatingBoundaries(2, 50, 900);
            // The gate of channel 2 was set to 50..900 and is read back through g0 and g1.
            tdr.APIGetGatingBoundaries(2, ref g0, ref g1);
            // With a window of 3, the full windows of 1 9 2 3 8 4 have medians 2, 3, 3 and 4; the
            // printed output shows how the ends are treated.
            var median = tdr.APIMedianSlidingWindow(new[] { 1.0, 9, 2, 3, 8, 4 }, 3);
            Console.WriteLine("gate channel 2: " + g0 + ".." + g1 + "; median filter of 1 9 2 3 8 4: " + string.Join(" ", median));

            // 5. S-parameters.
            var reference = Enumerable.Range(0, 2 * TDRWrapper.MAX_CHANNELS).Select(i => new double[timeRes]).ToArray();
            // reference holds twice MAX_CHANNELS zeroed buffers of timeRes samples; rows 0 and 2
            // are later passed with channel numbers 0 and 2.
            int refSize = tdr.SetSparameterReference(reference);
            var freq = new double[freqRes];
            var s21 = Enumerable.Range(0, TDRWrapper.MAX_CHANNELS).Select(i => new Complex[freqRes]).ToArray();
            // Fills freq and s21 and returns nf; reading freq[20] and s21[0][20] needs freqRes
            // above 20.
            int nf = tdr.CalculateSParameters(new[] { 0, 2 }, new[] { reference[0], reference[2] }, 1, freq, s21, freqRes);
            Console.WriteLine("reference " + refSize + " samples; S21 of channel 0 at " + freq[20] / 1e9 + " GHz: " + Db(s21[0][20]) + " dB ("
                + nf + " points); 3 dB bandwidth " + (tdr.FENLATIAGet3dBBandwidth(freq, s21[0], true, 0) / 1e9).ToString("F2") + " GHz");

            // 6. Scope analysis on a handle.
            var scope = new TDRWrapper();
            // This is a second wrapper made with the parameterless constructor, and sections 6 and
            // 7 use only it.
            Console.WriteLine("handle connectivity: " + scope.FENLATIA_DetectConnectivity(Address));
            var cfg = new FENLATIAConfigurationParams
            {
                PulseMode = PulseMode.TDT, SamplesCount = 512, NumberOfChannels = 2, LineRate = 10e9, SamplingFrequency = 200e9,
                VoltageAmplitude = 400, Pattern = E_PatternLength.UserDefined, SignalCoding = SignalCoding.NRZ, UserDefinedPattern = 0xCCCCCCCCCCCCCCCC
            };
            Console.WriteLine("handle configure: " + scope.FENLATIA_Configure(cfg, results));
            // n equals the SamplesCount in cfg and sizes every buffer below.
            int n = 512;
            var xPattern = new double[2][];
            var xEye = new double[2][];
            var locks = new bool[2];
            var capture = new double[2][];
            // xPattern, xEye and capture start with null rows, so the reads that follow rely on
            // this call having filled row 0.
            var yScope = scope.FENLATIA_CaptureData(n, 2, xPattern, xEye, locks, capture);
            // Entries 0, 3 and 5 of capture[0] are printed as amplitude, noise and SNR.
            Console.WriteLine("capture: lock " + string.Join("/", locks) + ", amplitude " + capture[0][0].ToString("F0") + " mV, noise " + capture[0][3].ToString("F1") + " mV, SNR " + capture[0][5].ToString("F1") + " dB");
            Console.WriteLine("THD (harmonics 2..7) " + scope.FENLATIA_GetTHD(n, xPattern[0], yScope[0], cfg.UserDefinedPattern, 7, MLTDRTHDMODE.FENLATIA_THD_PERCENT).ToString("F1") + " %");
            var vrms = new double[3];
            scope.FENLATIA_GetVrms(xPattern[0], yScope[0], vrms);
            var noise = new double[n];
            scope.FENLATIA_GetNoiseProfile(xEye[0], yScope[0], xPattern[0], noise);
            // Root mean square of the profile: values 3 and −4 give √12.5 ≈ 3.54.
            Console.WriteLine("Vrms " + vrms[0].ToString("F1") + " mV, noise profile rms " + Math.Sqrt(noise.Average(v => v * v)).ToString("F1") + " mV");
            // Switches to PAM4 with PRBS9 and recaptures before the level measurement.
            cfg.SignalCoding = SignalCoding.PAM4;
            cfg.Pattern = E_PatternLength.PRBS9;
            scope.FENLATIA_Configure(cfg, results);
            yScope = scope.FENLATIA_CaptureData(n, 2, xPattern, xEye, locks, capture);
            var rlm = new double[5];
            // Of the five results, the first four are printed as levels and the fifth as RLM; the
            // length passed is 2 × n = 1024.
            scope.FENLATIA_GetPAM4RLM(2 * n, xPattern[0], xEye[0], yScope[0], new double[3], rlm);
            Console.WriteLine("PAM4 levels " + string.Join(" ", rlm.Take(4).Select(v => v.ToString("F0"))) + " mV, RLM " + rlm[4].ToString("F3"));
            scope.FENLATIA_MeasureScopeVrms(xPattern[0], yScope[0], vrms);
            Console.WriteLine("scope Vrms " + vrms[0].ToString("F1") + " mV");
            var tdrY = Enumerable.Range(0, TDRWrapper.MAX_CHANNELS).Select(i => new double[n]).ToArray();
            var tdrOhm = Enumerable.Range(0, TDRWrapper.MAX_CHANNELS).Select(i => new double[n]).ToArray();
            cfg.PulseMode = PulseMode.TDR;
            scope.FENLATIA_Configure(cfg, results);
            scope.FENLATIA_ReadTDRValues(new int[TDRWrapper.MAX_CHANNELS], tdrY, tdrOhm, AveragingType.Averaging_Software, 4);
            // Sample 300 is valid because every row holds n = 512 values.
            Console.WriteLine("impedance channel 3 at sample 300 (in the line): " + tdrOhm[3][300].ToString("F1") + " ohm (differential)");
            var offset = new int[TDRWrapper.MAX_CHANNELS];
            scope.FENLATIA_Deskew(offset);
            var ps = new double[n];
            var metres = new double[n];
            // Fills ps and metres with one x value for each of the n samples.
            scope.FENLATIA_CalculateXValues(n, 0.7, ps, metres);
            Console.WriteLine("deskew offsets " + string.Join(" ", offset) + "; sample 100 at " + ps[100] + " ps, " + metres[100].ToString("F3") + " m");

            // 5 (handle). Sdd21, de-embedding.
            cfg.PulseMode = PulseMode.TDT;
            scope.FENLATIA_Configure(cfg, results);
            scope.FENLATIA_ReadTDRValues(new int[TDRWrapper.MAX_CHANNELS], tdrY, tdrOhm, AveragingType.None, 1);
            var sref = new double[TDRWrapper.MAX_CHANNELS, n];
            scope.FENLATIA_GetSparameterReference(sref);
            // Reserves n / 2 = 256 frequency slots for f and for the single Sdd21 row.
            var f = new double[n / 2];
            var sdd = new[] { new Complex[n / 2] };
            int nsdd = scope.FENLATIA_CalculateSdd21(sref, n, new FENLATIASparamConfig { nPairs = 1, frequencyResolution = n / 2 }, f, sdd);
            var fixture = Enumerable.Repeat(new Complex(0.95, 0), 2).ToArray();
            // Only the nsdd computed points are passed; the fixture is two points, at 0 and 100
            // GHz, both 0.95.
            var deembedded = scope.FENLATIA_DeEmbedSparam(f.Take(nsdd).ToArray(), sdd[0].Take(nsdd).ToArray(), new[] { 0.0, 100e9 }, fixture);
            Console.WriteLine("Sdd21 at " + f[10] / 1e9 + " GHz: " + Db(sdd[0][10]) + " dB, without a 0.45 dB fixture " + Db(deembedded[10]) + " dB");

            // 7. Realtime BER.
            cfg.Pattern = E_PatternLength.PRBS7;
            scope.FENLATIA_Configure(cfg, results);
            // Only channel 3 gets SetTxOff, so its BER and PRBS check can be set beside channel
            // 0's.
            scope.FENLATIA_SetTxOff(new[] { 3 }, true);
            scope.FENLATIA_StartRealtimeBER();
            // About 200 ms of counting passes between start and stop; ms[0] is printed as the
            // duration.
            System.Threading.Thread.Sleep(200);
            scope.FENLATIA_StopRealtimeBER();
            var ms = new uint[TDRWrapper.NUMTXCHANNELS];
            var errors = new ulong[TDRWrapper.NUMTXCHANNELS];
            var bers = new double[TDRWrapper.NUMTXCHANNELS];
            scope.FENLATIA_ReadRealtimeBER(ms, errors, bers);
            Console.WriteLine("BER over " + ms[0] + " ms: errors " + string.Join(" ", errors) + ", BER " + string.Join(" ", bers.Select(b => b.ToString("E1"))));
            var msb = new double[TDRWrapper.NUMTXCHANNELS];
            var lsb = new double[TDRWrapper.NUMTXCHANNELS];
            scope.FENLATIA_ReadBerMSBLSB(msb, lsb);
            Console.WriteLine("PRBS check channel 0 " + scope.FENLATIA_PRBSVerfication(0) + ", channel 3 " + scope.FENLATIA_PRBSVerfication(3)
                + "; BER MSB " + msb[0].ToString("E1") + ", LSB " + lsb[0].ToString("E1"));

            Console.WriteLine("disconnect: " + tdr.APIDisconnect());
        }

        static string Db(Complex c)
        {
            // Gives the magnitude in dB: 0.95 gives 20·log10(0.95) ≈ −0.45, the fixture loss named
            // in the Sdd21 printout, and 0.5 gives −6.02.
            return (20 * Math.Log10(c.Magnitude)).ToString("F2");
        }
    }
}
