using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Numerics;
using System.Threading;

namespace FENLATIA.Wrapper
{
    /// <summary>
    /// Managed wrapper over the native TDR/TDT library. There are two handle schemes. The API*
    /// methods pass the byte _instance to the "API…" entry points. The FENLATIA_* methods pass the
    /// IntPtr instance_ to the "fenlatia_…" entry points. Each wrapper serializes its own native calls
    /// through ConnectionLockMonitor.
    /// </summary>
    public class TDRWrapper
    {  
        /// <summary>
        /// Snapshot of board identity produced by GetBoardSettings.
        /// </summary>
        [Serializable()]
        public struct BoardSettings
        {
            public int BoardId;
            public int Temperature_sensor;
            public double FirmwareRev;
            public string serialNumber;
            public int board_Model_Number;
            public bool IsUsingNewSiLab;
        }

        /// <summary>
        /// Snapshot of board status produced by GetBoardState. The two lock fields are not filled
        /// by that method.
        /// </summary>
        [Serializable()]
        public struct BoardState
        {
            public int BoardId;
            public int Temperature_sensor0;
            public int Temperature_sensor1;
            public int Temperature_sensor2;
            public int Temperature_sensor3;
            public bool LOL_SiLab;
            public bool LOS_Clk;
            public bool IsUsingNewSiLab;

            public double FirmwareRev;
            public string serialNumber;
            public int board_Model_Number;
        }

        /// <summary>
        /// Row count used for every multichannel native buffer in this class.
        /// </summary>
        public const int MAX_CHANNELS = 8;

        public const int NUMTXCHANNELS = 4;

        /// <summary>
        /// Number of result values returned per channel by a capture.
        /// </summary>
        public const int CAPTUREOUTPUTSIZE = 11;

        protected const string DLLPATH = "FENLATIA_TDT_API.dll";

        protected const string prefix = "";

        private bool isInitialized = false;

        /// <summary>
        /// Value indicating whether TDR/TDT channels are initialized.
        /// </summary>
        public bool IsInitialized
        {
            get { return isInitialized; }
        }
	    	    //This Can Be any Value. Witout Instance couldn't connect to individuals devices
	    private byte _instance;
	    public int Instance { get { return _instance; } }
	    private string ip;
	    public string IP { get { return ip; } }
	    private int chan = Int32.MinValue; // Channel number for THIS instance
        public int Channel { get { return chan; } }
        /// <summary>
        /// instance_ is set only by the parameterless constructor. A wrapper built with a byte
        /// instance keeps IntPtr.Zero here and should use the API* methods.
        /// </summary>
        private IntPtr instance_;
		/// <summary>
		/// The byte is passed as the instance id to every "API…" native call. It identifies which
		/// board this wrapper talks to.
		/// </summary>
		public TDRWrapper(byte instance)
		{
			_instance = instance;
		}

        /// <summary>
        /// Attempts to connect to the TDR/TDT.
        /// </summary>
        /// <param name="IP">The network address of the board.</param>
        /// <param name="isCoherent">Whether to use synchronization triggering.</param>
        /// <returns>Value indicating whether the operation succeded.</returns>
        public bool APIConnect(string IP, bool isCoherent)
        {
            lock (ConnectionLockMonitor)
            {
                bool ok = false;
                // The native connect runs on a worker thread so that a board that never answers
                // cannot block the caller forever. The lambda writes into the captured local ok,
                // which the caller reads after the join.
                Thread t = new Thread(() => { ok = Connect(_instance, IP, isCoherent); });
                t.Start();
                // Join waits at most 5000 ms. The whole wait happens inside the lock, so any other
                // call on this wrapper blocks for up to five seconds behind a slow connect.
                t.Join(5000);//Wait for 5 seconds
                //If it didn't finish then something is wrong and abort
                if (t.IsAlive)
                {
                    // A thread blocked inside a native call is not interrupted by Abort. The
                    // runtime only raises the abort once the thread is back in managed code. So
                    // the native connect may still be running after this method has returned.
                    t.Abort();
                    //Apparently it is not possible to check if the thread was successfully aborted, docs say this indicates success but it does not
                    t = null;
                }
                // After a timeout, ok normally stays false, so IsInitialized reports false. If the
                // worker set ok just before the abort, the success is kept.
                isInitialized = ok;
                return ok;
            }
        }

        public bool APIConfigureTDR(PulseMode pulseMode, int[] channelsConfiguration, AveragingType averagingType, int numberOfAverages, bool aveargePosistiveNegativeTDR, double lpfCutOffFreq, double voltageAmplitude, ref double timeBase, ref int timeResolution, ref double frequencyBase, ref int frequencyResolution, bool ForceConfigureSI = false, bool IsTimeDomain = false, ClockMode clockMode = ClockMode.Loopback)
        {
            lock (ConnectionLockMonitor)
            {
                // The enum arguments are passed as their Int32 values. The channel count always
                // equals channelsConfiguration.Length.
                return ConfigureTDR(_instance, (Int32)pulseMode, channelsConfiguration, channelsConfiguration.Length, (Int32)averagingType, numberOfAverages, aveargePosistiveNegativeTDR, lpfCutOffFreq, voltageAmplitude, ref timeBase, ref timeResolution, ref frequencyBase, ref frequencyResolution, ForceConfigureSI, IsTimeDomain, (Int32)clockMode);
            }
        }

        /// <summary>
        /// Asks the TDR/TDT to measure.
        /// </summary>
        /// <param name="paths">Array of paths for calibration files to be used, paths should be indexed out of 8 for each channel. Defaults to no array.</param>
        /// <param name="smoothingAverageWindowSize">Smoothing average window size.</param>
        /// <returns>Value indicating whether the measurement was successful.</returns>
        public bool APIGetMeasurementData(String[] paths = null, int smoothingAverageWindowSize = 5)
        {
            // A null path list becomes an empty array, so the native call receives a size of 0,
            // meaning no calibration files.
            if (paths == null)
            {
                paths = new string[0];
            }
            bool ok;
            lock (ConnectionLockMonitor)
            {
                ok = GetMeasurementData(_instance, paths, paths.Length, smoothingAverageWindowSize);
            }
            return ok;
        }

        public int[] APIReadTDRValues(ref double[][] yValues)
        {
            // The native buffer is rectangular. Its width comes from yValues[0], so every row of
            // yValues must be at least that long.
            double[,] data = new double[yValues.Length, yValues[0].Length];
            // retSize has MAX_CHANNELS entries and the copy loop indexes it by row, so yValues may
            // have at most MAX_CHANNELS rows.
            int[] retSize = new int[TDRWrapper.MAX_CHANNELS];
            lock (ConnectionLockMonitor)
            {
                ReadTDRValues(_instance, data, data.GetLength(1), retSize);
            }
            for (int i = 0; i < data.GetLength(0); i++)
            {
                // Only the first retSize[i] samples of each row are copied back. Samples beyond
                // that keep their previous contents.
                for (int j = 0; j < retSize[i]; j++)
                {
                    yValues[i][j] = data[i, j];
                }
            }
            return retSize;
        }

        public int APIReadTDRChannel(ref double[] yValues, int channelNumber)
        {
            lock (ConnectionLockMonitor)
            {
                // The buffer length is passed as the capacity. The return value is the number of
                // samples written, or -1 on error.
                return ReadTDRChannel(_instance, yValues, channelNumber, yValues.Length);
            }
        }

        public bool APIGetTimeBase(ref double timeBase)
        {
            bool ok;
            lock (ConnectionLockMonitor)
            {
                ok = GetTimeBase(_instance, ref timeBase);
            }
            return ok;
        }

        public bool APIReadCalibration(string IP, int chIndex, double lineRate, ref double A, ref double B)
        {
            lock (ConnectionLockMonitor)
            {
                return ReadCalibration(_instance, IP, chIndex, lineRate, ref A, ref B);
            }
        }

        /// <summary>
        /// Takes the lock itself. GetBoardSettings and GetBoardState call it outside any lock, and
        /// each register read takes the lock separately.
        /// </summary>
        public string APIReadSerialNumber()
        {
            lock (ConnectionLockMonitor)
            {
                ulong serial = 0;
                int ret = apiReadSerialNumber(_instance, ref serial);
                // A read that yields exactly this fixed value is reported as serial 0. Any other
                // value is passed through unchanged.
                serial = (serial == 198306130531) ? 0 : serial;
                // The serial is formatted as lowercase hexadecimal with no padding. For example,
                // 255 becomes "ff" and 0 becomes "0". The return code in ret is not consulted, so
                // a failed read still produces a string.
                return serial.ToString("x");
            }
        }

        /// <summary>
        /// The lock belongs to each wrapper object. Two wrappers that share the same instance byte
        /// do not serialize against each other.
        /// </summary>
        private object ConnectionLockMonitor = new object();
        public BoardSettings GetBoardSettings()
        {
            BoardSettings res = new BoardSettings();
            // Id, model number, SiLab flag and firmware revision come from the native BoardInfo.
            // GetBoardState instead reads them from registers.
            BoardInfo info = APIGetBoardInfo();
            res.BoardId = info.boardID;
            res.board_Model_Number = info.HWRev;
            res.IsUsingNewSiLab = info.IsUsingNewSiLab;
            res.FirmwareRev = info.FWRev;
            // Only temperature sensor 0 is read for the settings snapshot.
            res.Temperature_sensor = GetTemperature(0);
            res.serialNumber = APIReadSerialNumber();
            return res;
        }

        private Dictionary<DateTime, BoardState> BoardStateCache = new Dictionary<DateTime, BoardState>();

        private TimeSpan BoardStateCacheTime = new TimeSpan(0, 0, 3);

        public BoardState GetBoardState()
        {
            // A state read less than three seconds ago is returned as is, without touching the
            // board. This check and the dictionary it reads are not guarded by the lock.
            var cache = BoardStateCache.Where(c => DateTime.Now.Subtract(c.Key) < BoardStateCacheTime).Select(c => c.Value).ToArray();
            if (cache.Length > 0)
                return cache[0];
            BoardState res = new BoardState();
            // LOL_SiLab and LOS_Clk are not filled here, so they stay false in both fresh and
            // cached results. GetLocksStatus reads them separately.
            GetBoardInfo(ref res.BoardId, ref res.board_Model_Number, ref res.IsUsingNewSiLab);
            res.Temperature_sensor0 = GetTemperature(0);
            res.Temperature_sensor1 = GetTemperature(1);
            res.Temperature_sensor2 = GetTemperature(2);
            res.Temperature_sensor3 = GetTemperature(3);
            res.FirmwareRev = GetFirmwareRev();
            res.serialNumber = APIReadSerialNumber();
            // The dictionary is replaced on every refresh, so it never holds more than one entry.
            // That is why cache[0] above is the only possible hit.
            BoardStateCache = new Dictionary<DateTime, BoardState>();
            BoardStateCache[DateTime.Now] = res;
            return res;
        }

        public int GetTemperature(int sensorNumber)
        {
            ushort res = 0;
            lock (ConnectionLockMonitor)
            {
                // The sensor number goes in the Index argument, truncated to ushort. A failed read
                // also returns 0, so 0 cannot be told apart from a real reading of 0.
                if (AccessBoardRegister(_instance, (ushort)Operation.Read, (ushort)sensorNumber, (ushort)E_DVT.ML4016_TempSense, ref res))
                {
                    return res;
                }
                else
                    return 0;
            }
        }

        public void GetLocksStatus(ref bool LOL_SiLab, ref bool LOS_Clk)
        {
            ushort Data = 0;
            lock (ConnectionLockMonitor)
            {
                // LOS_Clk only says whether the Clock_Status register could be read. It says
                // nothing about the clock itself.
                if (AccessBoardRegister(_instance, (ushort)Operation.Read, 0x0002, (ushort)E_Clock.Clock_Status, ref Data))
                {
                    LOS_Clk = true;
                    // LOL_SiLab comes from bit 0 of Clock_Status alone. The other bits are
                    // ignored.
                    LOL_SiLab = (Data & 0x01) == 1; //Then 'Check every lock bit in the array
                }
                else
                {
                    LOS_Clk = false;
                    LOL_SiLab = false;
                }
            }
        }

        public void GetBoardInfo(ref int BoardId, ref int board_Model_Number, ref bool IsUsingNewSiLab)
        {
            ushort ret = 0;
            ushort revisionNumber = 0;
            lock (ConnectionLockMonitor)
            {
                if (AccessBoardRegister(_instance, (ushort)Operation.Read, 0, (ushort)E_DVT.Board_ID, ref ret))
                {
                    // A raw Board_ID below 10000 is taken as the board id directly and marks the
                    // board as using the new SiLab.
                    IsUsingNewSiLab = (ret < 10000);
                    if (IsUsingNewSiLab)
                    {
                        BoardId = ret;
                    }
                    else
                    {
                        // At 10000 and above, the high byte and low byte are combined as high*100
                        // + low. For example, raw 0x2A05 (10757) gives 42*100 + 5 = 4205.
                        BoardId = ((ret >> 8) * 100 + (ret & 0xff));
                    }
                    // The success of the model-number read is not checked. If it fails,
                    // board_Model_Number is set to whatever revisionNumber holds, which starts at
                    // 0.
                    AccessBoardRegister(_instance, (ushort)Operation.Read, 0, (ushort)E_DVT.Model_Number, ref revisionNumber);
                    board_Model_Number = revisionNumber;
                }
                else
                {
                    IsUsingNewSiLab = false;
                    // -1 marks a failed Board_ID read. Callers can use it to tell that case apart
                    // from a real id.
                    BoardId = -1;
                }
            }
        }

        public double GetFirmwareRev()
        {
            ushort Data = 0;
            lock (ConnectionLockMonitor)
            {
                if (AccessBoardRegister(_instance, (ushort)Operation.Read, 0, (ushort)E_DVT.DevFirmware_REv, ref Data))
                {
                    // The register holds the firmware revision in tenths. For example, 23 becomes
                    // 2.3. A failed read returns 0.
                    return Data / 10.0;
                }
                else
                {
                    return 0;
                }
            }
        }


        /// <summary>
        /// Reads one byte of the board's EEPROM: the address goes to the EEPROM address register
        /// of the given index, then its EEPROM data register is read.
        /// </summary>
        public bool ReadValueFromEEPROM(ushort Index, ushort address, ref ushort Data)
        {
            lock (ConnectionLockMonitor)
            {
                return AccessBoardRegister(_instance, (ushort)Operation.Write, Index, (ushort)E_DVT.EEProm_Adr, ref address)
                    && AccessBoardRegister(_instance, (ushort)Operation.Read, Index, (ushort)E_DVT.EEProm_Data, ref Data);
            }
        }

        /// <summary>
        /// Daughter-card access is a two-step sequence. First the target address is written to
        /// register 32, then the data is moved through register 33 using op. The two steps must
        /// stay in this order. This method holds the lock across both steps, so calls on this
        /// wrapper from other threads cannot interleave between them.
        /// </summary>
        public void AccessDaughterCardRegister(Operation op, ushort address, ref ushort data)
        {
            lock (ConnectionLockMonitor)
            {
                // This write sets which daughter-card register the following access to register 33
                // targets.
                AccessBoardRegister(_instance, (ushort)Operation.Write, 0, 32, ref address); // Set to read/write last register address
                AccessBoardRegister(_instance, (ushort)op, 0, 33, ref data);
            }
        }

        /// <summary>
        /// Gets the sampling frequency.
        /// </summary>
        /// <param name="Fs">Resulting sampling frequency.</param>
        /// <returns>Value indicating whether the operation succeded.</returns>
        public bool APIGetSamplingFrequency(ref double Fs)
        {
            lock (ConnectionLockMonitor)
            {
                return GetSamplingFrequency(_instance, ref Fs);
            }
        }

        /// <summary>
        /// Gets the gating boundaries.
        /// </summary>
        /// <param name="channelIndx">Channel index to be updated.</param>
        /// <param name="startIndx">start index for TDR/TDT to start gating.</param>
        /// <param name="endIndx">end index for TDR/TDT to end gating.</param>
        /// <returns>Value indicating whether the operation succeded.</returns>
        public bool APIGetGatingBoundaries(int channelIndex, ref int startIndx, ref int endIndx)
        {
            lock (ConnectionLockMonitor)
            {
                return GetGatingBoundaries(_instance, channelIndex, ref startIndx, ref endIndx);
            }
        }

        /// <summary>
        /// Updates the channel start and stop boundaries. 
        /// </summary>
        /// <param name="channelIndx">Channel index to be updated.</param>
        /// <param name="startIndx">start index for TDR/TDT to start gating.</param>
        /// <param name="endIndx">end index for TDR/TDT to end gating.</param>
        /// <returns>Value indicating whether the operation succeded.</returns>
        public bool APISetGatingBoundaries(int channelIndex, int startIndx, int endIndx)
        {
            lock (ConnectionLockMonitor)
            {
                return SetGatingBoundaries(_instance, channelIndex, startIndx, endIndx);
            }
        }

        /// <summary>
        /// Disconnects the TDR/TDT. Attempts to stop all threads. If  Resource_manager was being used tries to close it.
        /// </summary>
        /// <returns>Value indicating whether the operation succeded.</returns>
        public bool APIDisconnect()
        {
            lock (ConnectionLockMonitor)
            {
                return Disconnect(_instance);
            }
        }

        /// <summary>
        /// Sets the board in DSO mode.
        /// </summary>
        /// <returns>Value indicating whether the operation succeded.</returns>
        public bool APISetBoardInDSOMode()
        {
            lock (ConnectionLockMonitor)
            {
                return SetBoardInDSOMode(_instance);
            }
        }

        /// <summary>
        /// Sets the S-Parameter reference. Use this for De-Embedding the captured data.
        /// </summary>
        /// <param name="yValues">The array of Y Values. The array consists of 16 arrays. Each of the arrays have 16 values. Example: [Ref1_ch1, Ref1_ch2, Ref1_ch3, Ref1_ch4, Ref1_ch5, Ref1_ch6, Ref1_ch7, Ref1_ch8, Ref2_ch1, Ref2_ch2, ...].</param>
        /// <returns>Returns the array size of the Y Value used to de-embed the captured data.</returns>
        public int SetSparameterReference(double[][] yValues)
        {

            // A zero-filled rectangular copy is passed to the native side. The native side returns
            // the used width in dataSize, and that many values per row are then copied back into
            // the jagged array.
            double[,] yValuesNew = new double[yValues.Length, yValues[0].Length];

            int dataSize = SetSparameterReference(yValuesNew);

            //Get the Return values
            for (int channel = 0; channel < yValues.Length; channel++)
            {
                // Every row of yValues must hold at least dataSize values.
                for (int i = 0; i < dataSize; i++)
                {
                    yValues[channel][i] = yValuesNew[channel, i];
                }
            }
            return dataSize;
        }

        /// <summary>
        /// Sets the S-Parameter reference. Use this for De-Embedding the captured data.
        /// </summary>
        /// <param name="yValues">An array of Y Values.</param>
        /// <returns>Returns the array size of the Y Value used to de-embed the captured data.</returns>
        public int SetSparameterReference(double[,] yValues)
        {

            lock (ConnectionLockMonitor)
            {
                return SetSparameterReference(_instance, yValues, yValues.GetLength(1));
            }
        }

        public int CalculateSParameters(int[] ChanIdx, double[][] yRef, int smoothingAverageWindowSize, double[] frequencyValues, Complex[][] yValues, int frequencyResolution)
        {
            List<int> ChanIdx2 = ChanIdx.ToList();
            // If every reference row is null, there is nothing to calculate and 0 is returned
            // without calling the native library.
            if (yRef.Distinct().Count() == 1 && yRef.Distinct().ElementAt(0) == null)
            {
                return 0;
            }
            else
            {
                //Get the maximum array length
                int n = yRef.Where(a => a != null).Select(v => v.Length).Max();
                if (n <= 0)
                {
                    return 0;
                }
                else
                {
                    // d always has MAX_CHANNELS rows, and each reference row goes into the row
                    // named by its channel index. For that reason, every ChanIdx value must lie in
                    // 0..MAX_CHANNELS-1, and yRef needs at least ChanIdx.Length entries.
                    double[,] d = new double[TDRWrapper.MAX_CHANNELS, n];
                    //Create a double[x][n] array
                    for (int i = 0; i < ChanIdx.Length; i++)
                    {
                        if (yRef[i] != null)
                        {
                            for (int j = 0; j < yRef[i].Length; j++)
                            {
                                d[ChanIdx[i], j] = yRef[i][j];
                            }
                        }
                        else
                        {
                            // Channels whose reference is null are removed from the list sent to
                            // the native side, but their row in d stays zero. For example, with
                            // ChanIdx {0,3,5} and yRef[1] == null, the native call gets {0,5}. If
                            // a channel index appears twice, Remove only drops its first
                            // occurrence.
                            ChanIdx2.Remove(ChanIdx[i]);
                        }
                    }
                    return CalculateSParameters(ChanIdx2.ToArray(), d, n, smoothingAverageWindowSize, frequencyValues, yValues, frequencyResolution);
                }
            }
        }

        /// <summary>
        /// Calculates the S-Parameters.
        /// </summary>
        /// <param name="ChanIdx">The channel index array.</param>
        /// <param name="yRef">The S-Parameter reference.</param>
        /// <param name="RefSize">Size of the reference.</param>
        /// <param name="smoothingAverageWindowSize">Size of the smoothing average window.</param>
        /// <param name="frequencyValues">The frequency values. Must be set to null in order that the function gives the array size.</param>
        /// <param name="yValues">The output array of C# complex numbers.</param>
        /// <param name="frequencyResolution">The frequency resolution.</param>
        /// <returns>Returns the array size of the S-Parameters.</returns>
        public int CalculateSParameters(int[] ChanIdx, double[,] yRef, int RefSize, int smoothingAverageWindowSize, double[] frequencyValues, Complex[][] yValues, int frequencyResolution)
        {
            int frequencyArraySize = 0;
            // The native output buffer is MAX_CHANNELS by frequencyResolution. The returned size
            // must therefore not exceed frequencyResolution.
            Complex[,] YValues = new Complex[TDRWrapper.MAX_CHANNELS, frequencyResolution];
            lock (ConnectionLockMonitor)
            {
                frequencyArraySize = CalculateSParameters(_instance, ChanIdx, ChanIdx.Length, yRef, RefSize, smoothingAverageWindowSize, frequencyValues, YValues, frequencyResolution);
            }
            for (int i = 0; i < ChanIdx.Length; i++)
            {
                for (int j = 0; j < frequencyArraySize; j++)
                {
                    // Results are copied only into the rows of the requested channels. Each such
                    // row of yValues must exist and hold at least frequencyArraySize entries.
                    // Other rows are left untouched.
                    yValues[ChanIdx[i]][j] = YValues[ChanIdx[i], j];
                }
            }
            return frequencyArraySize;
        }

        public bool LineRateAndClockConfiguration(int pulseMode, int[] channelsConfiguration, double voltageAmplitude, ref double timeBase, ref int timeResolution, ref double frequencyBase, ref int frequencyResolution, bool ForceConfigureSI, bool IsTimeDomain, int clockMode, double lineRate, E_PatternLength PRBSIndex, double ClkInput)
        {
            lock (ConnectionLockMonitor)
            {
                return LineRateAndClockConfiguration(_instance, pulseMode, channelsConfiguration, channelsConfiguration.Length, voltageAmplitude, ref timeBase, ref timeResolution, ref frequencyBase, ref frequencyResolution, ForceConfigureSI, IsTimeDomain, clockMode, lineRate, (int)PRBSIndex, ClkInput);
            }
        }
        public bool ConfigureTxPattern(int[] channelsConfiguration, ulong UserDefinedPattern_MSB, ulong UserDefinedPattern_LSB)
        {
            lock (ConnectionLockMonitor)
            {
                return ConfigureTxPattern(_instance, channelsConfiguration, channelsConfiguration.Length, UserDefinedPattern_MSB, UserDefinedPattern_LSB);
            }
        }

        /// <summary>
        /// Configures the device.
        /// </summary>
        /// <param name="confparams">The configuration parameters.</param>
        /// <param name="results">The results.</param>
        /// <returns>ok</returns>
        public bool APIConfigure(ConfigurationParams confparams, double[] results)
        {
            lock (ConnectionLockMonitor)
            {
                return Configure(_instance, confparams, results);
            }
        }

        /// <summary>
        /// Configures line rate and clock.
        /// </summary>
        /// <param name="confparams">The confparams.</param>
        /// <param name="results">The results.</param>
        /// <returns></returns>
        public bool APIConfigureLineRateAndClock(ConfigurationParams confparams, double[] results)
        {
            lock (ConnectionLockMonitor)
            {
                return ConfigureLineRateAndClock(_instance, confparams, results);
            }
        }

        /// <summary>
        /// Sets the type of the amount and type of averaging.
        /// </summary>
        /// <param name="avgtype">The avg type.</param>
        /// <param name="numberOfAvgs">The number of averages.</param>
        public void APISetAmountAndTypeOfAveraging(AveragingType avgtype, int numberOfAvgs)
        {
            lock (ConnectionLockMonitor)
            {
                SetAmountAndTypeOfAveraging(_instance, avgtype, numberOfAvgs);
            }
        }

        /// <summary>
        /// Accesses the board register. API for debugging.
        /// </summary>
        /// <param name="Read_Write">Write 0 to write to the register.  Write 1 (default) to read the register (reset status) </param>
        /// <param name="Index">Write to 1 for slave device register.  Default is 0 for master.  Not used in "read" mode.</param>
        /// <param name="Reg">Write the register address.  Not used in "read" mode.</param>
        /// <param name="Data">When writing: write the data to write to the Reg which was previously set using APIAccessBoardRegister().  When reading: the data read from the Reg register which was previously set using APIAccessBoardRegister().</param>
        /// <returns>Write request status. True = okay, False = Fail/timeout due to reg not set.</returns>
        public bool APIAccessBoardRegister(ushort Read_Write, ushort Index, ushort Reg, ref ushort Data)
        {
            lock (ConnectionLockMonitor)
            {
                return AccessBoardRegister(_instance, Read_Write, Index, Reg, ref Data);
            }
        }

        /// <summary>
        /// Detects the connectivity. Make sure to run "APIInitialize" before detecting connectivity!
        /// </summary>
        /// <param name="address">The address.</param>
        /// <returns>The connection mode depending on the IP address determined.</returns>
        public CONNMODE APIDetectConnectivity(string address)
        {
            lock (ConnectionLockMonitor)
            {
                CONNMODE m = DetectConnectivity(_instance, address);
                // IsInitialized follows the detection result. Any mode other than UNDETECTED
                // counts as initialized.
                isInitialized = (m != CONNMODE.UNDETECTED);
                return m;
            }
        }

        /// <summary>
        /// Obtains the amplitude calibration stored on board.
        /// </summary>
        /// <param name="values">The array to store the data into.</param>
        /// <returns></returns>
        public bool APIReadPorrimaAmplitudeCalibration(double[] values)
        {
            lock (ConnectionLockMonitor)
            {
                return ReadPorrimaAmplitudeCalibration(_instance, values);
            }
        }

        public int APIGetFPGARev()
        {
            lock (ConnectionLockMonitor)
            {
                return GetFPGARev(_instance);
            }
        }

        public bool APIEnableTx(int[] channelsConfiguration, bool enable)
        {
            lock (ConnectionLockMonitor)
            {
                return EnableTx(_instance, channelsConfiguration, channelsConfiguration.Length, enable);
            }
        }

        public bool APISetTx7Taps(int[] channels, int[][] Taps)
        {
            // The rectangular tap array takes its width from Taps[0]. Every row must be at least
            // that long, and any extra values in longer rows are dropped.
            int[,] taps = new int[Taps.Length, Taps[0].Length];

            for (int i = 0; i < Taps.Length; i++)
            {
                for (int j = 0; j < Taps[0].Length; j++)
                {
                    taps[i, j] = Taps[i][j];
                }
            }

            lock (ConnectionLockMonitor)
            {
                return SetTx7Taps(_instance, channels, channels.Length, taps);
            }
        }

        public bool APIInitializeInstance(string path)
        {
            lock (ConnectionLockMonitor)
            {
                return InitializeInstance(_instance, path);
            }
        }

        public bool APIInitializePreset(int[] indexes)
        {
            lock (ConnectionLockMonitor)
            {
                return InitializePreset(_instance, indexes, indexes.Length);
            }
        }

        public bool APIGetPresetSate()
        {
            lock (ConnectionLockMonitor)
            {
                return GetPresetSate(_instance);
            }
        }

        public BoardInfo APIGetBoardInfo()
        {
            BoardInfo info = new BoardInfo();
            lock (ConnectionLockMonitor)
            {
                // The success flag is ignored, so a failed call returns a default BoardInfo.
                GetBoardInfo(_instance, ref info);
            }
            return info;
        }

        public FwOptions APIReadFwOptions()
        {
            FwOptions info = new FwOptions();
            lock (ConnectionLockMonitor)
            {
                // The success flag is ignored, so a failed call returns a default FwOptions.
                ReadFwOptions(_instance, ref info);
            }
            return info;
        }

        public bool APIGetS21KGU(int[] channels, double[,] kgu, double[,] f_sp, Complex[,] kgu_sp, int[] filesize, int smoothingWindowSize, double[] frequencyValues, Complex[,] result)
        {
            lock (ConnectionLockMonitor)
            {
                // The reference width comes from kgu columns and the output width from result
                // columns. Both arrays must be rectangular and sized by the caller.
                return GetS21KGU(_instance, channels, channels.Length, kgu, kgu.GetLength(1), f_sp, kgu_sp, filesize, smoothingWindowSize, frequencyValues, result, result.GetLength(1));
            }
        }

        public double[] APIMedianSlidingWindow(double[] values, int windowSize)
        {
            double[] mvalues = new double[values.Length];
            lock (ConnectionLockMonitor)
            {
                MedianSlidingWindow(_instance, values, values.Length, windowSize, mvalues);
            }
            return mvalues;
        }

        /// <summary>
        /// Reads the serial number from the TDR/TDT device
        /// </summary>
        /// <param name="instance">The index for the instance</param>
        /// <param name="SN">Serial number</param>
        /// <returns> 0: The read is correct</returns>
        [DllImport(DLLPATH, EntryPoint = prefix + "APIReadSerialNumber")]
        protected static extern int apiReadSerialNumber(byte instance, ref ulong SN);

        #region AdditionalFunctions

        private static readonly bool Is64 = IntPtr.Size == 8;


        /// <summary>
        /// Creates a set of the TDR/TDT objects and loads the library.
        /// </summary>
        /// <returns></returns>
        [DllImport(DLLPATH, EntryPoint = "fenlatia_createInstance", CallingConvention = CallingConvention.Cdecl)]
        protected static extern IntPtr tdrapiCreateInstance();

        /// <summary>
        /// Detects the connectivity.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="address">The address.</param>
        /// <returns></returns>
        [DllImport(DLLPATH, EntryPoint = "fenlatia_detectConnectivity", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I4)]
        protected static extern CONNMODE tdrapiDetectConnectivity(IntPtr instance, string address);

        /// <summary>
        /// Configures the specified instance.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="confparams">The confparams.</param>
        /// <param name="results">The results.</param>
        /// <returns></returns>
        [DllImport(DLLPATH, EntryPoint = "fenlatia_configure", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiConfigure(IntPtr instance, FENLATIAConfigurationParams confparams, double[] results);

        /// <summary>
        /// Gets the Sparam reference.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="yValues">The yValues.</param>
        /// <param name="size">The size.</param>
        /// <returns></returns>
        [DllImport(DLLPATH, EntryPoint = "fenlatia_getSparameterReference", CallingConvention = CallingConvention.Cdecl)]
        protected static extern Int32 tdrapiGetSparameterReference(IntPtr instance, double[,] yValues, Int32 size);

        /// <summary>
        /// Calculates the Sdd21.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="sparamRef">The sparamRef.</param>
        /// <param name="refSize">Size of the ref.</param>
        /// <param name="sparamConfig">The sparamConfig.</param>
        /// <param name="frequencyValues">The frequencyValues.</param>
        /// <param name="s21Values">The s21Values.</param>
        /// <returns></returns>
        [DllImport(DLLPATH, EntryPoint="fenlatia_calculateSdd21", CallingConvention=CallingConvention.Cdecl)]
        protected static extern Int32 tdrapicalculateSdd21(IntPtr instance, double[,] sparamRef, Int32 refSize, FENLATIASparamConfig sparamConfig, double[] frequencyValues, [Out]Complex[,] s21Values);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_DeEmbedSparam", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiDeEmbedSparam(IntPtr instance, double[] freq, Complex[] s21Values, Int32 freqSize, double[] freq_DeEmbedFile, Complex[] S21Values_DeEmbedFile, Int32 freq_DeEmbedFileSize, [Out]Complex[] S21Values_Output);

		[DllImport(DLLPATH, EntryPoint="fenlatia_SetTx7Taps", CallingConvention=CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiSetTx7Taps(IntPtr instance, int[] channels, Int32 nChannels, int[,] Taps);
        
        [DllImport(DLLPATH, EntryPoint="fenlatia_CaptureData")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiCaptureData(IntPtr instance, int samplesCount, double[,] xPattern, double[,] xEye, double[,] yValues, [Out, MarshalAs(UnmanagedType.LPArray, ArraySubType = UnmanagedType.I1)] bool[] lockOutput, double[,] results);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_GetTHD", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.R8)]
        protected static extern double tdrapiGetTHD(IntPtr instance, int samplesNumber, double[] xPattern, double[] ScopeSamples, ulong UserDefinedPatternLow, int lastHarmonicNumber, MLTDRTHDMODE thdMode);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_GetPAM4RLM", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiGetPAM4RLM(IntPtr instance, int nSamples, double[] xPattern, double[] xEye, double[] ScopeSamples, bool initializeData, double[] eyeLevels, double[] output);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_GetCurrentPAM4RLM", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiGetCurrentPAM4RLM(IntPtr instance, double[] output);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_Get3dBBandwidth", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.R8)]
        protected static extern double tdrapiGet3dBBandwidth(IntPtr inst, double[] Fin_Hz, int size, Complex[] Sin, bool IsAbsolute3db, double StartFrequencyInHz);

		[DllImport(DLLPATH, EntryPoint="fenlatia_StartRealtimeBER", CallingConvention=CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiStartRealtimeBER(IntPtr instance);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_StopRealtimeBER", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiStopRealtimeBER(IntPtr instance);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_ReadRealtimeBER", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiReadRealtimeBER(IntPtr instance, uint[] time_in_ms, ulong[] errorCounts, double[] BERs);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_PRBSVerfication", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiPRBSVerfication(IntPtr instance, int channel);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_ReadBerMSBLSB", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiReadBerMSBLSB(IntPtr instance, double[] BERMSB, double[] BERLSB);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_ReadTXLock", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiReadTXLock(IntPtr instance, int channel, ref bool status);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_SetTxOff", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiSetTxOff(IntPtr instance, int[] channels, int nChannels, bool status);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_GetNoiseProfile", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiGetNoiseProfile(IntPtr instance, double[] xEye, double[] yValues, double[] xPattern, int samplesCount, bool isInitialized, double[] result);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_GetVrms", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiGetVrms(IntPtr instance, double[] xPattern, double[] yValues, int samplesCount, double[] result);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_MeasureScopeVrms", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiMeasureScopeVrms(IntPtr instance, double[] xPattern, double[] yValues, int samplesCount, double[] result);

        /// <summary>
        /// Reads the TDR values.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="param">The parameter.</param>
        /// <param name="tdr">The TDR.</param>
        /// <param name="tdrOhm">The TDR ohm.</param>
        /// <param name="datasize">The datasize.</param>
        /// <returns></returns>
        [DllImport(DLLPATH, EntryPoint = "fenlatia_ReadTDRValues", CallingConvention = CallingConvention.Cdecl)]
		[return: MarshalAs(UnmanagedType.I4)]
        protected static extern Int32 tdrapiReadTDRValues(IntPtr instance, fenlatiaImpedanceParams param, double[,] tdr, double[,] tdrOhm, int[] datasize);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_CalculateXValues", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiCalculateXValues(IntPtr instance, int samplesCount, double velocityFactor, double[] xValuesPs, double[] xValuesm);

        [DllImport(DLLPATH, EntryPoint = "fenlatia_Deskew", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool tdrapiDeskew(IntPtr instance, int[] offset);

        #endregion

        /// <summary>
        /// Clock register addresses, as used in the Reg argument of AccessBoardRegister.
        /// </summary>
        private enum E_Clock
        {
            REF_CLK_Switch = 0x100,
            Board_Pre_Clock_Divider = 0x101,
            Board_Post_Clock_Divider = 0x102,
            Trigger_Out_Sel = 0x103,
            Chip_Ref_Clk_Sel = 0x104,
            Chip_Ref_Clk_Div = 0x105,
            Clock_Register_Adr = 0x106,
            Clock_Register_Data = 0x107,
            Clock_Status = 0x108,
        }

        /// <summary>
        /// Board register addresses, as used in the Reg argument of AccessBoardRegister.
        /// </summary>
        private enum E_DVT
        {
            FIFO_Reset = 0x00,
            BootLoader_Mode = 0x01,
            Port = 0x02,
            EthIP_MSB = 0x03,
            EthIP_LSB = 0x04,
            EthMask_MSB = 0x05,
            EthMask_LSB = 0x06,
            EthGateway_MSB = 0x07,
            EthGateway_LSB = 0x08,
            DevFirmware_REv = 0x09,
            EEProm_Adr = 0xA,
            EEProm_Data = 0xB,
            Model_Number = 0xC,
            Serial_Number = 0xD,
            Calibration_State = 0xE,
            Calibration_Time = 0xF,
            ML4016_TempSense = 0x10,
            Fan_Speed = 0x11,
            FPGA_PWDN = 0x12,
            Low_PWR_Mode = 0x13,
            Board_ID = 0x14,
            Board_Name_1 = 0x15,
            Board_Name_2 = 0x16,
            Board_Name_3 = 0x17,
            Board_Name_4 = 0x18,
            Board_Name_5 = 0x19,
            EthMac_HSB = 0x1a,
            EthMac_MSB = 0x1b,
            EthMac_LSB = 0x1c,
            BW_Select = 0x1D
        }

        #region STRUCTS

        /// <summary>
        /// Defines the FWInfo information that will be acquired from the XML file
        /// </summary>
        public struct FWInfo
        {
            /// <summary>
            /// Device ID for firmware file
            /// </summary>
            public int FWDeviceID;
            /// <summary>
            /// Revision number for firmware file
            /// </summary>
            public int FWRev;
            /// <summary>
            /// Date and time for firmware file
            /// </summary>
            public string DateAndTime;
        }

        #endregion

        #region TDRWrapper_2

        /// <summary>
        /// This constructor creates a native instance for the FENLATIA_* methods and leaves _instance
        /// at 0.
        /// </summary>
        public TDRWrapper()
        {
            this.instance_ = this.FENLATIA_CreateInstance();
        }

        /// <summary>
        /// Creates an instance.
        /// </summary>
        /// <returns>The instance pointer.</returns>
        public IntPtr FENLATIA_CreateInstance()
        {
            lock (ConnectionLockMonitor)
            {
                return tdrapiCreateInstance();
            }
        }

        /// <summary>
        /// Detects the connectivity.
        /// </summary>
        /// <param name="address">IP Address.</param>
        /// <returns>Returns connection type.</returns>
        public CONNMODE FENLATIA_DetectConnectivity(string address)
        {
            lock (ConnectionLockMonitor)
            {
                return tdrapiDetectConnectivity(this.instance_, address);
            }
        }

        /// <summary>
        /// Configures the specified confparams.
        /// </summary>
        /// <param name="confparams">The configuration params.</param>
        /// <param name="results">The results array.</param>
        /// <returns></returns>
        public bool FENLATIA_Configure(FENLATIAConfigurationParams confparams, double[] results)
        {
            lock (ConnectionLockMonitor)
            {
                return tdrapiConfigure(this.instance_, confparams, results);
            }
        }

        /// <summary>
        /// Gets the sparameter reference.
        /// </summary>
        /// <param name="SparamRef">The Sparam reference array.</param>
        /// <returns></returns>
        public Int32 FENLATIA_GetSparameterReference(double[,] SparamRef)
        {
            lock (ConnectionLockMonitor)
            {
                return tdrapiGetSparameterReference(this.instance_, SparamRef, SparamRef.GetLength(1));
            }
        }

        /// <summary>
        /// Calculates the SDD21.
        /// </summary>
        /// <param name="sparamRef">The sparam reference.</param>
        /// <param name="refSize">The reference size.</param>
        /// <param name="sparamConfig">The sparam configuration.</param>
        /// <param name="frequencyValues">The frequency values.</param>
        /// <param name="s21Values">The s21 values.</param>
        /// <returns>Length of array size.</returns>
        public Int32 FENLATIA_CalculateSdd21(double[,] sparamRef, Int32 refSize, FENLATIASparamConfig sparamConfig, double[] frequencyValues, Complex[][] s21Values)
        {
            Int32 size = 0;
            // The native output is sized from s21Values, taking the row count and the length of
            // row 0. Every row must be at least as long as the first.
            Complex[,] SDD21 = new Complex[s21Values.Length, s21Values[0].Length];
            lock (ConnectionLockMonitor) {
                size = tdrapicalculateSdd21(this.instance_, sparamRef, refSize, sparamConfig, frequencyValues, SDD21);
            }

            for(int i=0;i<SDD21.GetLength(0);i++)
            {

                // Only the first size values of each row are copied back.
                for (int j = 0; j < size; j++)
                {
                    s21Values[i][j]=SDD21[i,j];
                
                }
            }
            return size;
        }

        /// <summary>
        /// Des the embed sparam.
        /// </summary>
        /// <param name="freq">The frequency.</param>
        /// <param name="s21Values">The s21 values.</param>
        /// <param name="freq_DeEmbedFile">The frequency de-embed file.</param>
        /// <param name="S21Values_DeEmbedFile">The S21 values de-embed file.</param>
        /// <returns></returns>
        public Complex[] FENLATIA_DeEmbedSparam(double[] freq, Complex[] s21Values, double[] freq_DeEmbedFile, Complex[] S21Values_DeEmbedFile)
        {
            // The corrected output always has freq.Length points. The success flag from the native
            // call is discarded, so a failure still returns an array of that length.
            Complex[] S21Corrected = new Complex[freq.Length];
            lock (ConnectionLockMonitor)
            {
                tdrapiDeEmbedSparam(this.instance_, freq, s21Values, freq.Length, freq_DeEmbedFile, S21Values_DeEmbedFile, freq_DeEmbedFile.Length, S21Corrected);
            }
            return S21Corrected;
        }

        /// <summary>
        /// Sets the pre-emphasis taps.
        /// </summary>
        /// <param name="channels">The channels.</param>
        /// <param name="Taps">The taps.</param>
        /// <returns></returns>
        public bool FENLATIA_SetTx7Taps(int[] channels, int[][] Taps)
        {
            // The tap array is made rectangular from Taps[0] in the same way as APISetTx7Taps. The
            // same rule applies: every row must be at least as long as the first.
            int[,] taps = new int[Taps.Length, Taps[0].Length];
            
            for(int i=0;i<Taps.Length;i++)
            {

                for (int j = 0; j < Taps[0].Length; j++)
                {
                    taps[i,j ]= Taps[i][j];
                }
            }
            lock (ConnectionLockMonitor)
            {
                return tdrapiSetTx7Taps(this.instance_, channels,channels.Length, taps);
            }
        }

        /// <summary>
        /// Captures the scope data.
        /// </summary>
        /// <param name="samplesNumber">The samples number.</param>
        /// <param name="nChannels">The number of channels.</param>
        /// <param name="xPattern">The x pattern.</param>
        /// <param name="xEye">The x eye.</param>
        /// <param name="patternlock">The pattern lock states.</param>
        /// <param name="results">The results.</param>
        /// <returns>The y values.</returns>
        public double[][] FENLATIA_CaptureData(int samplesNumber, int nChannels, double[][] xPattern, double[][] xEye, bool[] patternlock, double[][] results)
        {
            double[][] yValues = new double[nChannels][];
            // Each channel gets 2*samplesNumber values for the y samples and the eye x axis, and
            // samplesNumber values for the pattern x axis.
            double[,] y = new double[nChannels, 2 * samplesNumber];
            double[,] x = new double[nChannels, 2 * samplesNumber];
            double[,] pattern = new double[nChannels, samplesNumber];
            double[,] output = new double[nChannels, CAPTUREOUTPUTSIZE];
            // This call is made without taking ConnectionLockMonitor. patternlock is filled in
            // place by the native side, so it must be allocated by the caller.
            if (tdrapiCaptureData(this.instance_, samplesNumber, pattern, x, y, patternlock, output))
            {

                for (int i = 0; i < nChannels; i++)
                {
                    yValues[i] = new double[2 * samplesNumber];
                    xPattern[i] = new double[samplesNumber];
                    xEye[i] = new double[2 * samplesNumber];
                    // One loop over samplesNumber fills both halves of the doubled arrays, copying
                    // index j and j + samplesNumber in the same pass.
                    for (int j = 0; j < samplesNumber; j++)
                    {
                        yValues[i][j] = y[i, j];
                        yValues[i][j + samplesNumber] = y[i, j + samplesNumber];
                        xPattern[i][j] = pattern[i, j];
                        xEye[i][j] = x[i, j];
                        xEye[i][j + samplesNumber] = x[i, j + samplesNumber];
                    }
                    // Each channel receives CAPTUREOUTPUTSIZE result values. results must already
                    // have at least nChannels slots.
                    results[i] = new double[CAPTUREOUTPUTSIZE];
                    for(int j=0;j<CAPTUREOUTPUTSIZE;j++)
                    {
                        results[i][j]=output[i,j];
                    
                    }
                }
            }
            y = null;
            // If the capture fails, every element of the returned array is null, and xPattern,
            // xEye and results are left as they were.
            return yValues;
        }

        /// <summary>
        /// Gets the TDR/TDT total harmonic distortion.
        /// </summary>
        /// <param name="samplesNumber">The samples number.</param>
        /// <param name="xPattern">The x pattern.</param>
        /// <param name="ScopeSamples">The scope samples.</param>
        /// <param name="UserDefinedPatternLow">The user defined pattern.</param>
        /// <param name="lastHarmonicNumber">The last harmonic number to be included in the calculation.</param>
        /// <param name="thdMode">The thd mode.</param>
        /// <returns></returns>
        public double FENLATIA_GetTHD(int samplesNumber, double[] xPattern, double[] ScopeSamples, ulong UserDefinedPatternLow, int lastHarmonicNumber, MLTDRTHDMODE thdMode)
        {
            lock (ConnectionLockMonitor) {
                return tdrapiGetTHD(this.instance_, samplesNumber, xPattern, ScopeSamples, UserDefinedPatternLow, lastHarmonicNumber, thdMode);
            }
        }

        /// <summary>
        /// Gets the PAM4 VCR or VEC.
        /// </summary>
        /// <param name="samplesNumber">The samples number.</param>
        /// <param name="xPattern">The x pattern.</param>
        /// <param name="xEye">The x eye.</param>
        /// <param name="ScopeSamples">The scope samples.</param>
        /// <param name="eyeLevels">The eye levels.</param>
        /// <param name="output">The output.</param>
        /// <returns></returns>
        public bool FENLATIA_GetPAM4RLM(int samplesNumber, double[] xPattern, double[] xEye, double[] ScopeSamples, double[] eyeLevels, double[] output)
        {
            lock (ConnectionLockMonitor)
            {
                // initializeData is always sent as true by this method.
                return tdrapiGetPAM4RLM(this.instance_, samplesNumber, xPattern, xEye, ScopeSamples, true, eyeLevels, output);
            }
        }

        /// <summary>
        /// Gets the current PAM4 VCR or VEC.
        /// </summary>
        /// <param name="output">The output array.</param>
        /// <returns></returns>
        public bool FENLATIA_GetCurrentPAM4RLM(double[] output)
        {
            lock (ConnectionLockMonitor) {
                return tdrapiGetCurrentPAM4RLM(this.instance_, output);
            }
        }

        /// <summary>
        /// Gets the 3dB bandwidth.
        /// </summary>
        /// <param name="Fin_Hz">The frequency values in Hz.</param>
        /// <param name="Sin">The Sin values.</param>
        /// <param name="IsAbsolute3db">if set to <c>true</c> [is absolute3db].</param>
        /// <param name="StartFrequencyInHz">The start frequency in Hz.</param>
        /// <returns></returns>
        public double FENLATIAGet3dBBandwidth(double[] Fin_Hz, Complex[] Sin, bool IsAbsolute3db, double StartFrequencyInHz)
        {
            lock (ConnectionLockMonitor) {
                // The point count comes from Fin_Hz.Length. Sin must hold at least that many
                // values.
                return tdrapiGet3dBBandwidth(this.instance_, Fin_Hz, Fin_Hz.Length, Sin, IsAbsolute3db, StartFrequencyInHz);
            }
        }

        /// <summary>
        /// Starts the realtime BER.
        /// </summary>
        /// <returns></returns>
        public bool FENLATIA_StartRealtimeBER()
        {
            lock (ConnectionLockMonitor) {
                return tdrapiStartRealtimeBER(this.instance_);
            }
        }

        /// <summary>
        /// Stops the realtime BER.
        /// </summary>
        /// <returns></returns>
        public bool FENLATIA_StopRealtimeBER()
        {
            lock (ConnectionLockMonitor) {
                return tdrapiStopRealtimeBER(this.instance_);
            }
        }

        /// <summary>
        /// Reads the realtime BER.
        /// </summary>
        /// <param name="time_in_ms">The time_in_ms array.</param>
        /// <param name="errorCounts">The error counts array.</param>
        /// <param name="BERs">The BERs array.</param>
        /// <returns></returns>
        public bool FENLATIA_ReadRealtimeBER(UInt32[] time_in_ms, UInt64[] errorCounts, double[] BERs)
        {
            lock (ConnectionLockMonitor) {
                return tdrapiReadRealtimeBER(this.instance_, time_in_ms, errorCounts, BERs);
            }
        }

        /// <summary>
        /// Verifies the PRBS.
        /// </summary>
        /// <param name="channel">The channel.</param>
        /// <returns></returns>
        public bool FENLATIA_PRBSVerfication(int channel)
        {
            lock (ConnectionLockMonitor) {
                return tdrapiPRBSVerfication(this.instance_, channel);
            }
        }

        /// <summary>
        /// Reads the ber MSB and LSB.
        /// </summary>
        /// <param name="BERMSB">The BERMSB array.</param>
        /// <param name="BERLSB">The BERLSB array.</param>
        /// <returns></returns>
        public bool FENLATIA_ReadBerMSBLSB(double[] BERMSB, double[] BERLSB)
        {
            lock (ConnectionLockMonitor) {
                return tdrapiReadBerMSBLSB(this.instance_, BERMSB, BERLSB);
            }
        }

        /// <summary>
        /// Sets the tx off.
        /// </summary>
        /// <param name="channels">The channels array.</param>
        /// <param name="status">if set to <c>true</c> [status].</param>
        /// <returns></returns>
        public bool FENLATIA_SetTxOff(int[] channels, bool status)
        {
            lock (ConnectionLockMonitor) {
                // The channel count is taken from the array length, so the whole array is sent.
                return tdrapiSetTxOff(this.instance_, channels, channels.Length, status);
            }
        }

        /// <summary>
        /// Gets the noise profile.
        /// </summary>
        /// <param name="xEye">The x eye.</param>
        /// <param name="yValues">The y values.</param>
        /// <param name="xPattern">The x pattern.</param>
        /// <param name="result">The result.</param>
        /// <returns></returns>
        public bool FENLATIA_GetNoiseProfile(double[] xEye, double[] yValues, double[] xPattern, double[] result)
        {
            lock (ConnectionLockMonitor) {
                // The sample count comes from xPattern.Length, so xEye and yValues must be at
                // least that long. The initialization flag is always true.
                return tdrapiGetNoiseProfile(this.instance_, xEye, yValues, xPattern, xPattern.Length, true, result);
            }
        }

        /// <summary>
        /// Gets the vrms.
        /// </summary>
        /// <param name="xPattern">The x pattern.</param>
        /// <param name="yValues">The y values.</param>
        /// <param name="result">The result.</param>
        /// <returns></returns>
        public bool FENLATIA_GetVrms(double[] xPattern, double[] yValues, double[] result)
        {
            lock (ConnectionLockMonitor) {
                // The sample count is taken from xPattern.Length. yValues must hold at least that
                // many values.
                return tdrapiGetVrms(this.instance_, xPattern, yValues, xPattern.Length, result);
            }
        }

        /// <summary>
        /// Measures the scope vrms.
        /// </summary>
        /// <param name="xPattern">The x pattern.</param>
        /// <param name="yValues">The y values.</param>
        /// <param name="result">The result.</param>
        /// <returns></returns>
        public bool FENLATIA_MeasureScopeVrms(double[] xPattern, double[] yValues, double[] result)
        {
            lock (ConnectionLockMonitor) {
                // As in FENLATIA_GetVrms, the sample count is taken from xPattern.Length.
                return tdrapiMeasureScopeVrms(this.instance_, xPattern, yValues, xPattern.Length, result);
            }
        }

        /// <summary>
        /// Reads the TDR and TDR-ohm values.
        /// </summary>
        /// <param name="offset">The offset.</param>
        /// <param name="yValues">The y values.</param>
        /// <param name="yValuesOhm">The y values ohm.</param>
        /// <param name="avg">The average type.</param>
        /// <param name="nAvg">The n average.</param>
        /// <returns></returns>
        public Int32 FENLATIA_ReadTDRValues(Int32[] offset, double[][] yValues, double[][] yValuesOhm, AveragingType avg, Int32 nAvg)
        {
            // The native buffers have MAX_CHANNELS rows and the width of yValues[0]. Because of
            // that, yValues and yValuesOhm may have at most MAX_CHANNELS rows, and each row must
            // be at least as wide as the first.
            double[,] TDR = new double[MAX_CHANNELS, yValues[0].Length];
            double[,] TDRohm = new double[MAX_CHANNELS, yValues[0].Length];
            int[] datasize = new int[MAX_CHANNELS];
            Int32 size = 0;
            // The measurement is always differential with a smoothing window of 1.
            // AveragingType.None selects no averaging, and any other value selects a moving
            // average over nAvg samples.
            fenlatiaImpedanceParams impar = new fenlatiaImpedanceParams()
            {
                input = MLTDRINPUT.DIFFERENTIAL,
                type = avg == AveragingType.None ? MLTDRAVERAGINGTYPE.FENLATIA_NOAVG : MLTDRAVERAGINGTYPE.FENLATIA_MOVINGAVG,
                nAvgs = nAvg,
                Offset = offset,
                smoothingWindow = 1
            };
            lock (ConnectionLockMonitor) {
                size = tdrapiReadTDRValues(this.instance_, impar, TDR, TDRohm, datasize);
            }
            // The whole row width is copied back whatever the per-channel datasize reports.
            // Positions past the measured data come back as zeros from the fresh buffer.
            for (int i = 0; i < yValues.Length; i++)
            {
                for (int j = 0; j < yValues[0].Length; j++)
                {
                    yValues[i][j] = TDR[i, j];
                    yValuesOhm[i][j] = TDRohm[i, j];
                }
            }
            return size;
        }

        /// <summary>
        /// Setups the parameters for automatic alignment.
        /// </summary>
        /// <param name="offset">The offset.</param>
        /// <returns></returns>
        public bool FENLATIA_Deskew(int[] offset)
        {
            lock (ConnectionLockMonitor) {
                return tdrapiDeskew(this.instance_, offset);
            }
        }


        /// <summary>
        /// Calculates the x ps axis values.
        /// </summary>
        /// <param name="samplesCount">The samples count.</param>
        /// <param name="velocityFactor">The velocity factor.</param>
        /// <param name="xValuesPs">The x values ps.</param>
        /// <param name="xValuesm">The x values m.</param>
        /// <returns></returns>
        public bool FENLATIA_CalculateXValues(int samplesCount, double velocityFactor, double[] xValuesPs, double[] xValuesm)
        {
            lock (ConnectionLockMonitor) {
                // The length of xValuesPs is sent as the sample count, and the samplesCount
                // argument is not forwarded. xValuesm must be at least as long as xValuesPs.
                return tdrapiCalculateXValues(this.instance_, xValuesPs.Length, velocityFactor, xValuesPs, xValuesm);
            }
        }

        #endregion TDRWrapper_2

        #region TDRAPI_DLL

        #region TDR/TDT functions

        /// <summary>
        /// Connects to DLL API interface TDR_TDT_API.dll.
        /// </summary>
        /// <param name="Instance">The instance. Range 0 to 15 inclusive.</param>
        /// <param name="IP">The ip.  Use "DEMO" for a demo board.</param>
        /// <param name="isCoherent">if set to <c>true</c> [is coherent].</param>
        /// <returns>Returns 'true' if connection was successfully made.</returns>
		[DllImport(DLLPATH, EntryPoint="APIConnect")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool Connect(byte instance, string IP, bool isCoherent);

        /// <summary>
        /// Configures the TDR/TDT.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="pulseMode">The pulse mode.</param>
        /// <param name="channelsConfiguration">The channels configuration array.</param>
        /// <param name="channelsConfigurationSize">Size of the channels configuration array.</param>
        /// <param name="averagingType">Type of the averaging.</param>
        /// <param name="numberOfAverages">The number of averages.</param>
        /// <param name="aveargePosistiveNegativeTDR">if set to <c>true</c> [a verage posistive negative TDR].</param>
        /// <param name="lpfCutOffFreq">The Low Pass Filter cut off frequency.</param>
        /// <param name="voltageAmplitude">The voltage amplitude.</param>
        /// <param name="timeBase">Resulting time base.</param>
        /// <param name="timeResolution">Resulting time resolution.</param>
        /// <param name="frequencyBase">Resulting frequency base.</param>
        /// <param name="frequencyResolution">Resulting frequency resolution.</param>
        /// <param name="ForceConfigureSI">if set to <c>true</c> [force configure SI].</param>
        /// <param name="IsTimeDomain">if set to <c>true</c> [is time domain].</param>
        /// <param name="IsLoopback">if set to <c>true</c> [is loopback].</param>
        /// <returns></returns>
		[DllImport(DLLPATH, EntryPoint="APIConfigureTDR")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool ConfigureTDR(byte instance, Int32 pulseMode, int[] channelsConfiguration, Int32 channelsConfigurationSize, Int32 averagingType, Int32 numberOfAverages, bool aveargePosistiveNegativeTDR, double lpfCutOffFreq, double voltageAmplitude, ref double timeBase, ref Int32 timeResolution, ref double frequencyBase, ref Int32 frequencyResolution, bool ForceConfigureSI, bool IsTimeDomain, Int32 clockMode);

        /// <summary>
        /// Captures data from the TDR/TDT and starts the calibration process.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="paths">The array of calibration file paths. Use strings and not char* to avoid memory deallocation issues.. Set to null (default) for no calibration.</param>
        /// <param name="size">The size of the array.</param>
        /// <param name="smoothingAverageWindowSize">Size of the smoothing average window. Set to 0 (default) for no smoothing average filter.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIGetMeasurementData")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool GetMeasurementData(byte instance, string[] paths, Int32 size, Int32 smoothingAverageWindowSize);

        /// <summary>
        /// Reads the TDR values. Call APIGetMeasurementData() before invoking this method!
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="y0Values">The Y values. Double dimension array. Note it is recommended to use unmanaged memory for this array.</param>
        /// <param name="size">The size of the array.</param>
        /// <param name="retSize">Size of the returned rows. Set to MAX_CHANNELS.</param>
        /// <returns>
        /// The size of the acquired data or -1 if error.
        /// </returns>
		[DllImport(DLLPATH, EntryPoint="APIReadTDRValues")]
        protected static extern Int32 ReadTDRValues(byte instance, double[,] y0Values, Int32 size, int[] retSize);

        /// <summary>
        /// Gets the TDR channel. Call APIGetMeasurementData() before invoking this method!
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="yValues">The Y values. Single dimension array.</param>
        /// <param name="channelNumber">The channel number desired.</param>
        /// <param name="size">The size of the array.</param>
        /// <returns>The size of the acquired data or -1 if error.</returns>
		[DllImport(DLLPATH, EntryPoint="APIReadTDRChannel")]
        protected static extern Int32 ReadTDRChannel(byte instance, double[] yValues, Int32 channelNumber, Int32 size);

        /// <summary>
        /// Gets TDR time base.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="timeBase">The time base.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIGetTimeBase")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool GetTimeBase(byte instance, ref double timeBase);

        /// <summary>
        /// Reads TDR calibration settings.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="IP">The address IP of the TDR/TDT (e.g. "192.168.1.2").</param>
        /// <param name="chIndex">The channel index.</param>
        /// <param name="lineRate">The line rate in BPS e.g. 5Gbps = 5e9</param>
        /// <param name="A">The variable where calibration 'A' will be stored. Note: Specification is using 'A' and not using 'a'.</param>
        /// <param name="B">The variable where calibration 'B' will be stored.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIReadScopeCalibration")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool ReadCalibration(byte instance, string IP, Int32 chIndex, double lineRate, ref double A, ref double B);

        /// <summary>
        /// Accesses the board register. API for debugging.
        /// </summary>
        /// <param name="Instance">The instance.</param>
        /// <param name="Read_Write">Write 0 to write to the register.  Write 1 (default) to read the register (reset status) </param>
        /// <param name="Index">Write to 1 for slave device register.  Default is 0 for master.  Not used in "read" mode.</param>
        /// <param name="Reg">Write the register address.  Not used in "read" mode.</param>
        /// <param name="Data">When writing: write the data to write to the Reg which was previously set using APIAccessBoardRegister().  When reading: the data read from the Reg register which was previously set using APIAccessBoardRegister().</param>
        /// <returns>Write request status. True = okay, False = Fail/timeout due to reg not set.</returns>
		[DllImport(DLLPATH, EntryPoint="APIAccessBoardRegister")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool AccessBoardRegister(UInt16 Instance, UInt16 Read_Write, UInt16 Index, UInt16 Reg, ref UInt16 Data);

        /// <summary>
        /// Gets the sampling frequency.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="Fs">The sampling frequency.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIGetSamplingFrequency")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool GetSamplingFrequency(byte instance, ref double Fs);

        /// <summary>
        /// Updates the channel start and stop boundaries. 
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="channelIndx">Channel index to be updated.</param>
        /// <param name="startIndx">start index for TDR/TDT to start gating.</param>
        /// <param name="endIndx">end index for TDR/TDT to end gating.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APISetGatingBoundaries")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool SetGatingBoundaries(byte instance, Int32 channelIndx, Int32 startIndx, Int32 endIndx);

        /// <summary>
        /// Gets the gating boundaries.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="channelIndx">Channel index to be updated.</param>
        /// <param name="startIndx">start index for TDR/TDT to start gating.</param>
        /// <param name="endIndx">end index for TDR/TDT to end gating.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIGetGatingBoundaries")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool GetGatingBoundaries(byte instance, Int32 channelIndx, ref Int32 startIndx, ref Int32 endIndx);

        /// <summary>
        /// Disconnects the TDR/TDT.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIDisconnect")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool Disconnect(byte instance);

        /// <summary>
        /// Sets the S-Parameter reference. Use this for De-Embedding the captured data.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="yValues">The array of Y Values.</param>
        /// <param name="size">The size of the x16 array.</param>
        /// <returns>Returns the array size of the Y Value used to de-embed the captured data.</returns>
		[DllImport(DLLPATH, EntryPoint="APISetSparameterReference")]
        protected static extern Int32 SetSparameterReference(byte instance, double[,] yValues, Int32 size);

        /// <summary>
        /// Calculates the s parameters.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="ChanIdx">The channel index array.</param>
        /// <param name="ChanIdxSize">Size of the ChanIdx array.</param>
        /// <param name="yRef">The S-Parameter reference.</param>
        /// <param name="RefSize">Size of the yRef array.</param>
        /// <param name="smoothingAverageWindowSize">Size of the smoothing average window.</param>
        /// <param name="frequencyValues">The frequency values. Must be set to null in order that the function gives the array size.</param>
        /// <param name="yValues">The output array of C# complex numbers.</param>
        /// <param name="frequencyResolution">The frequency resolution.</param>
        /// <returns>Returns the array size of the S-Parameters.</returns>
		[DllImport(DLLPATH, EntryPoint="APICalculateSParameters")]
        protected static extern Int32 CalculateSParameters(byte instance, int[] ChanIdx, Int32 ChanIdxSize, double[,] yRef, Int32 RefSize, Int32 smoothingAverageWindowSize, double[] frequencyValues, [Out]Complex[,] yValues, Int32 frequencyResolution);

        /// <summary>
        /// Method to configure Line rate and clock settings in the TDR hardware.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="pulseMode">The pulse mode.</param>
        /// <param name="channelsConfiguration">The channels configuration array.</param>
        /// <param name="channelsConfigurationSize">Size of the channels configuration array.</param>
        /// <param name="voltageAmplitude">The voltage amplitude.</param>
        /// <param name="timeBase">The time base.</param>
        /// <param name="timeResolution">The time resolution.</param>
        /// <param name="frequencyBase">The frequency base.</param>
        /// <param name="frequencyResolution">The frequency resolution.</param>
        /// <param name="ForceConfigureSI">if set to <c>true</c> [force configure SI].</param>
        /// <param name="IsTimeDomain">if set to <c>true</c> [is time domain].</param>
        /// <param name="IsLoopback">if set to <c>true</c> [is loopback].</param>
        /// <param name="IsCoherent">if set to <c>true</c> [is coherent].</param>
        /// <param name="lineRate">The line rate.</param>
        /// <param name="PRBSIndex">Index of the PRBS.</param>
        /// <param name="ClkInput">The clk input.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APILineRateAndClockConfiguration")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool LineRateAndClockConfiguration(byte instance, Int32 pulseMode, int[] channelsConfiguration, Int32 channelsConfigurationSize, double voltageAmplitude, ref double timeBase, ref Int32 timeResolution, ref double frequencyBase, ref Int32 frequencyResolution, bool ForceConfigureSI, bool IsTimeDomain, Int32 clockMode, double lineRate, Int32 PRBSIndex, double ClkInput);

        /// <summary>
        /// Configures the tx pattern.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="channelsConfiguration">The channels configuration array.</param>
        /// <param name="channelsConfigurationSize">Size of the channels configuration array.</param>
        /// <param name="UserDefinedPattern_MSB">The user defined pattern MSB.</param>
        /// <param name="UserDefinedPattern_LSB">The user defined pattern LSB.</param>
        /// <returns></returns>
		[DllImport(DLLPATH, EntryPoint="APIConfigureTxPattern")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool ConfigureTxPattern(byte instance, int[] channelsConfiguration, Int32 channelsConfigurationSize, UInt64 UserDefinedPattern_MSB, UInt64 UserDefinedPattern_LSB);

        /// <summary>
        /// Configures the specified instance.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="confparams">The configuration parameters.</param>
        /// <param name="results">The results.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIConfigureLineRateAndClock")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool ConfigureLineRateAndClock(byte instance, ConfigurationParams confparams, double[] results);

        /// <summary>
        /// Configures the device.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="confparams">The configuration parameters.</param>
        /// <param name="results">The results.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIConfigure")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool Configure(byte instance, ConfigurationParams confparams, double[] results);

        /// <summary>
        /// Sets the amount and type of the averaging.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="avgType">The average type.</param>
        /// <param name="numberOfAvgs">The number of averages.</param>
		[DllImport(DLLPATH, EntryPoint="APISetAmountAndTypeOfAveraging")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern void SetAmountAndTypeOfAveraging(byte instance, AveragingType avgType, Int32 numberOfAvgs);

        /// <summary>
        /// Detects the connectivity.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="address">The address.</param>
        /// <returns></returns>
		[DllImport(DLLPATH, EntryPoint="APIDetectConnectivity")]
        [return: MarshalAs(UnmanagedType.I4)]
        protected static extern CONNMODE DetectConnectivity(byte instance, string address);

        /// <summary>
        /// Reads the porrima amplitude calibration.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="values">The values.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIReadPorrimaAmplitudeCalibration")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool ReadPorrimaAmplitudeCalibration(byte instance, double[] values);

        /// <summary>
        /// Gets the FPGA revision.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <returns>FPGA Revision</returns>
		[DllImport(DLLPATH, EntryPoint="APIGetFPGARev")]
        protected static extern Int32 GetFPGARev(byte instance);

        /// <summary>
        /// Enables the TX.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="channelsConfiguration">The channels configuration array.</param>
        /// <param name="channelsConfigurationSize">Size of the channels configuration array.</param>
        /// <param name="enable">if set to <c>true</c> [enable].</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIEnableTx")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool EnableTx(byte instance, int[] channelsConfiguration, Int32 channelsConfigurationSize, bool enable);

        /// <summary>
        /// Sets the Tx pre-emphasis taps.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="channels">The channels configuration array.</param>
        /// <param name="nChannels">The number of channels.</param>
        /// <param name="Taps">The taps.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APISetTx7Taps")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool SetTx7Taps(byte instance, int[] channels, Int32 nChannels, Int32[,] Taps);

        /// <summary>
        /// Sets instance settings from a binary file.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="path">The path to the binary file.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIInitializeInstance")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool InitializeInstance(byte instance, string path);

        /// <summary>
        /// Initializes the device with preset configurations.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="indexes">The indexes.</param>
        /// <param name="indexes_size">The indexes size.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIInitializePresets")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool InitializePreset(byte instance, int[] indexes, Int32 indexes_size);

        /// <summary>
        /// Gets the state of the previous initialize request.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <returns>Current preset state</returns>
		[DllImport(DLLPATH, EntryPoint="APIGetPresetSate")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool GetPresetSate(byte instance);

        /// <summary>
        /// Gets the board information.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="info">The information.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIGetBoardInfo")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool GetBoardInfo(byte instance, ref BoardInfo info);

        /// <summary>
        /// Reads the firmware options.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <param name="info">The information.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIReadFwOptions")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool ReadFwOptions(byte instance, ref FwOptions info);

        /// <summary>
        /// Sets the board in DSO mode.
        /// </summary>
        /// <param name="instance">The instance.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APISetBoardInDSOMode")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool SetBoardInDSOMode(byte instance);

        /// <summary>
        /// Gets the S21 KGU (algorithm for S11, S21 and crosstalk correction/normalization).
        /// </summary>
        /// <param name="instance">The TDR/TDT instance.</param>
        /// <param name="channels">The target channels.</param>
        /// <param name="nchannels">The number of target channels.</param>
        /// <param name="kgu">The KGU data to be used.</param>
        /// <param name="datasize">The size of the KGU data.</param>
        /// <param name="f_sp">The f sp data.</param>
        /// <param name="kgu_sp">The KGU sp data.</param>
        /// <param name="filesize">The file size.</param>
        /// <param name="smoothingWindowSize">Size of the smoothing window.</param>
        /// <param name="frequencyValues">The frequency values.</param>
        /// <param name="result">The result values.</param>
        /// <param name="frequencyResolution">The frequency resolution.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIGetS21KGU")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool GetS21KGU(byte instance, Int32[] channels, Int32 nchannels, double[,] kgu, Int32 datasize, double[,] f_sp, Complex[,] kgu_sp, Int32[] filesize, Int32 smoothingWindowSize, double[] frequencyValues, [Out]Complex[,] result, Int32 frequencyResolution);

        /// <summary>
        /// Calculates Sliding Window Median Filter for noise reduction.
        /// </summary>
        /// <param name="instance">The TDR/TDT instance.</param>
        /// <param name="values">The values.</param>
        /// <param name="size">The size.</param>
        /// <param name="windowSize">Size of the window.</param>
        /// <param name="result">The resulting values.</param>
        /// <returns><c>true</c> on success; otherwise, <c>false</c>.</returns>
		[DllImport(DLLPATH, EntryPoint="APIMedianSlidingWindow")]
        [return: MarshalAs(UnmanagedType.I1)]
        protected static extern bool MedianSlidingWindow(byte instance, double[] values, Int32 size, Int32 windowSize, double[] result);

        #endregion

        #endregion
    }
}
