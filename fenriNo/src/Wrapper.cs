using System;
using System.Linq;
using System.Runtime.InteropServices;
//************************************************************************
//API
//************************************************************************

namespace fenriNo
{
    public class Wrapper
    {
        ClockLibrary.Silab  silabLibray;

        #region API Wrappers
        /// <summary>
        /// Every entry point is resolved from the same native library at first call. A missing DLL
        /// or entry point fails only when that method is first used.
        /// </summary>
        [DllImport("MLBert_API.dll", EntryPoint = "APIGetAPIRev")]
        static private extern double apiGetAPIRev();

        [DllImport("MLBert_API.dll", EntryPoint = "APIConnect")]
        static private extern bool apiConnect(Byte instance, string ip);

        [DllImport("MLBert_API.dll", EntryPoint = "APIDisconnect")]
        static private extern bool apiDisconnect(Byte instance);

        [DllImport("MLBert_API.dll", EntryPoint = "APIReadBoardID")]
        static private extern int apiReadBoardID(Byte instance);

        [DllImport("MLBert_API.dll", EntryPoint = "APIReadBoardSN")]
        static private extern int apiReadBoardSN(Byte instance);

        [DllImport("MLBert_API.dll", EntryPoint = "APIWriteBoardSN")]
        static private extern int apiWriteBoardSN(Byte instance, int boardSN);

        [DllImport("MLBert_API.dll", EntryPoint = "APIReadFirmwareRevision")]
        static private extern double apiReadFirmwareRevision(Byte instance);

        [DllImport("MLBert_API.dll", EntryPoint = "APIConfigureApplication")]
        static private extern bool apiConfigureApplication(Byte instance, String saveConfig, String saveBathtub, String saveEye, int saveBathtubEnable, int saveEyeEnable);

        [DllImport("MLBert_API.dll", EntryPoint = "APIAccessBoardRegister")]
        static private extern bool apiAccessBoardRegister(Byte instance, Byte Read_Write, UInt16 Index, UInt16 Reg, ref UInt16 Data);


        [DllImport("MLBert_API.dll", EntryPoint = "APIRestoreAllConfig")]
        static private extern bool apiRestoreAllConfig(Byte instance);

        [DllImport("MLBert_API.dll", EntryPoint = "APIClockOut")]
        static private extern bool apiClockOut(Byte instance, int channel, int clockIndex);

        [DllImport("MLBert_API.dll", EntryPoint = "APILineRateConfiguration")]
        static private extern bool apiLineRateConfiguration(Byte instance, double lineRate, int ClockSource);

        [DllImport("MLBert_API.dll", EntryPoint = "APISetPRBSPattern")]
        static private extern bool apiSetPRBSPattern(Byte instance, int channel, int txPattern, int rxPattern, int txInvert, int rxInvert);

        [DllImport("MLBert_API.dll", EntryPoint = "APISetTxUserPattern")]
        static private extern bool apiSetTxUserPattern(Byte instance, int channel, UInt64 UserDefinedPattern);

        [DllImport("MLBert_API.dll", EntryPoint = "APIOutputLevel")]
        static private extern bool apiOutputLevel(Byte instance, int channel, double value);

        [DllImport("MLBert_API.dll", EntryPoint = "APIErrorInserationMode")]
        static private extern bool apiErrorInserationMode(Byte instance, int channel, UInt16 errorCountToInject);

        [DllImport("MLBert_API.dll", EntryPoint = "APIMonitor")]
        static private extern bool apiMonitor(Byte instance, Byte Channel, Byte StatusID, ref double Data);

        [DllImport("MLBert_API.dll", EntryPoint = "APITempRead")]
        static private extern double apiTempRead(Byte instance, int index);

        [DllImport("MLBert_API.dll", EntryPoint = "APIPRBSVerfication")]
        static private extern bool apiPRBSVerfication(Byte instance, int channel);

        [DllImport("MLBert_API.dll", EntryPoint = "APISetBERCounter")]
        static private extern bool apiSetBERCounter(Byte instance, UInt32 timeinms);

        [DllImport("MLBert_API.dll", EntryPoint = "APIChangeBERPhase")]
        static private extern bool apiChangeBERPhase(Byte instance, int channel, Byte Phase, Byte VerticalOffset);

        [DllImport("MLBert_API.dll", EntryPoint = "APIDoInstantBER")]
        static private extern bool apiDoInstantBER(Byte instance, double[] berValues);

        [DllImport("MLBert_API.dll", EntryPoint = "APIRealTimeBEREnable")]
        static private extern bool apiRealTimeBEREnable(Byte instance, int enable);

        [DllImport("MLBert_API.dll", EntryPoint = "APIReadRealTimeBER")]
        static private extern bool apiReadRealTimeBERR(Byte instance, UInt64[] errorCount, ref UInt32 TimeSpendIns);

        [DllImport("MLBert_API.dll", EntryPoint = "APIBathTubVerticalOffset")]
        static private extern bool apiBathTubVerticalOffset(Byte instance, int channel, Byte VerticalOffset);

        [DllImport("MLBert_API.dll", EntryPoint = "APIGetBathTub")]
        static private extern bool apiGetBathTub(Byte instance, int channel, double[] xValues, double[] berValues);

        [DllImport("MLBert_API.dll", EntryPoint = "APICalculateBathtubDualDirac")]
        static private extern bool apiCalculateBathtubDualDirac(Byte instance, int channel, double[] xValues, double[] BERValues);
     
        [DllImport("MLBert_API.dll", EntryPoint = "APICalculateJitter")]
        static private extern bool apiCalculateJitter(Byte instance, int channel, double targetBER, ref double jitterMeasurements);

        [DllImport("MLBert_API.dll", EntryPoint = "APIGetEye")]
        static private extern bool apiGetEye(Byte instance, int Channel, double[] xValues, double[] yValues, double[] berValues);

        [DllImport("MLBert_API.dll", EntryPoint = "APIGetEyeMeasurements")]
        static private extern bool apiGetEyeMeasurements(Byte instance, int channel, double targetBER, ref double eyeWidthStart, ref double eyeWidthEnd, ref double eyeHeightStart, ref double eyeHeightEnd);

        [DllImport("MLBert_API.dll", EntryPoint = "APIFastDiamond")]
        static private extern int apiFastDiamond(Byte instance, int Channel, ref double EyeWidth, ref double EyeHeight);

        [DllImport("MLBert_API.dll", EntryPoint = "APICalculateMaskMeasurements")]
        static private extern int apiCalculateMaskMeasurements(Byte instance, int channel, double x1, double x2, double x3, double x4, double x5, double x6,
                                                        double y0, double y1, double y2, double y3, double y4, double y5, double y6);

        [DllImport("MLBert_API.dll", EntryPoint = "APIPreEmphasis")]
        static private extern bool apiPreEmphasis(Byte instance, int channel, int value);

        [DllImport("MLBert_API.dll", EntryPoint = "APIPostEmphasis")]
        static private extern bool apiPostEmphasis(Byte instance, int channel, int value);

        /// <summary>
        /// This entry point name is lower-case at the start, unlike the others, and must match the
        /// native export exactly.
        /// </summary>
        [DllImport("MLBert_API.dll", EntryPoint = "apiDFEEnable")]
        static private extern bool apiDFEEnable(Byte instance, int Channel, int Status);

        [DllImport("MLBert_API.dll", EntryPoint = "APIDFESetValue")]
        static private extern bool apiDFESetValue(Byte instance, int Channel, int Amplitude);

        [DllImport("MLBert_API.dll", EntryPoint = "APIPhaseSkew")]
        static private extern bool apiPhaseSkew(Byte instance, int Channel, double Amplitude);

        [DllImport("MLBert_API.dll", EntryPoint = "APIPMEnable")]
        static private extern bool apiPMEnable(Byte instance, int Channel, int Status);

        [DllImport("MLBert_API.dll", EntryPoint = "APISetPMFrequency")]
        static private extern bool apiSetPMFrequency(Byte instance, int Channel, double Frequency);

        [DllImport("MLBert_API.dll", EntryPoint = "APIPMSJAmplitude")]
        static private extern bool apiPMSJAmplitude(Byte instance, int Channel, double Amplitude);

        [DllImport("MLBert_API.dll", EntryPoint = "APIPMRJEnable")]
        static private extern bool apiPMRJEnable(Byte instance, int Channel, int Status);

        [DllImport("MLBert_API.dll", EntryPoint = "APIPMRJAmplitude")]
        static private extern bool apiPMRJAmplitude(Byte instance, int Channel, double Amplitude);

        [DllImport("MLBert_API.dll", EntryPoint = "APIAMEnable")]
        static private extern bool apiAMEnable(Byte instance, int Channel, int Status);

        [DllImport("MLBert_API.dll", EntryPoint = "APIAMRJAmplitude")]
        static private extern bool apiAMRJAmplitude(Byte instance, int Channel, double Amplitude);

        [DllImport("MLBert_API.dll", EntryPoint = "APILoadDefaultCalibration")]
        static private extern bool apiLoadDefaultCalibration(Byte instance);

        [DllImport("MLBert_API.dll", EntryPoint = "APIReadCalibrationValues")]
        static private extern bool apiReadCalibrationValues(Byte instance, double[] values);

        [DllImport("MLBert_API.dll", EntryPoint = "APIWriteEEPROMAddress")]
        static private extern bool apiWriteEEPROMAddress(Byte Instance, UInt32 Address, UInt16 Data);

        [DllImport("MLBert_API.dll", EntryPoint = "APIReadEEPROMAddress")]
        static private extern bool apiReadEEPROMAddress(Byte Instance, UInt32 Address, ref UInt16 Data);
        #endregion
        
        /// <summary>
        /// This is the native instance selector passed as the first argument of every call, so
        /// every wrapper built with the same byte shares one native instance.
        /// </summary>
        private Byte classInstance = 0;
        private string IP = "";

        #region Public Methods
        /// <summary>
        /// This method will create the class
        /// </summary>
        /// <param name="instance"></param>
        public Wrapper(UInt16 instance)
        {
            // Only the low byte of the instance number is kept, because the cast is unchecked. For
            // example, 256 becomes 0 and 257 becomes 1, so two wrappers built with those numbers
            // address the same native instance.
            this.classInstance = (Byte)instance;
            // Clock generation goes through a separate library object that this wrapper creates.
            // Its two methods below do not use the native instance number.
            this.silabLibray = new ClockLibrary.Silab();
        }

        public void ConfigureApplication(string FileLocation, double TargetBitrate)
        {
             // This overload goes to the clock library, not to the native configure call that has
             // the same name.
             this.silabLibray.ConfigureApplication(FileLocation,TargetBitrate);
        }
        public void GenerateClock()
        {
            this.silabLibray.GenerateClock();
        }
        /// <summary>
        /// This method is used to call the API GetAPIRev.
        /// </summary>
        /// <returns></returns>
        public double GetAPIRev()
        {
            return apiGetAPIRev();
        }

        /// <summary>
        /// This method will be used to conenct to IP and MLBert.
        /// </summary>
        /// <param name="ipAddress"></param>
        /// <returns></returns>
        public bool Connect(string ipAddress)
        {
            this.IP = ipAddress;
            // The address is stored before the native connect runs, so it is kept even when the
            // connect fails.
            return apiConnect(this.classInstance, ipAddress);
        }

        /// <summary>
        /// This method will be used to disonnect from the MLBert.
        /// </summary>
        /// <returns></returns>
        public bool Disconnect()
        {
            return apiDisconnect(this.classInstance);            
        }

        /// <summary>
        /// This method will be used to read the board ID.
        /// </summary>
        /// <returns></returns>
        public Int32 ReadBoardID()
        {
            return apiReadBoardID(this.classInstance);
        }

        /// <summary>
        /// This method will be used to read the Board SN
        /// </summary>
        /// <returns></returns>
        public Int32 ReadBoardSN()
        {
            return apiReadBoardSN(this.classInstance);
        }

        /// <summary>
        /// This method will be used to write the Board SN
        /// </summary>
        /// <returns></returns>
        public Int32 WriteBoardSN(int boardSN)
        {
            return apiWriteBoardSN(this.classInstance, boardSN);
        }

        /// <summary>
        /// This method will be used to read the firmware revision
        /// </summary>
        /// <returns></returns>
        public double ReadFirmwareRevision()
        {
            return apiReadFirmwareRevision(this.classInstance);            
        }

        /// <summary>
        /// This method is used to check if there is an update to the configuration.
        /// </summary>
        /// <param name="saveConfig"></param>
        /// <param name="saveBathtub"></param>
        /// <param name="saveEye"></param>
        /// <param name="saveBathtubEnable"></param>
        /// <param name="saveEyeEnable"></param>
        /// <returns></returns>
        public bool ConfigureApplication(String saveConfig, String saveBathtub, String saveEye, int saveBathtubEnable, int saveEyeEnable)
        {
            // By default these strings are marshaled as ANSI, so characters outside the system
            // code page may not survive the trip to native code.
            return apiConfigureApplication(this.classInstance, saveConfig, saveBathtub, saveEye, saveBathtubEnable, saveEyeEnable);
        }

        public bool AccessBoardRegister(UInt16 Read_Write, UInt16 Index, UInt16 Reg, ref UInt16 Data)
        {
            // Read_Write is narrowed to a byte, so only its low 8 bits select the direction. Data
            // is passed by ref so the native side can both read it, for a write, and fill it, for
            // a read.
            return apiAccessBoardRegister(this.classInstance, (Byte)Read_Write, Index, Reg, ref Data);
        }
        /// <summary>
        /// This method is to restore the configuration to defaults
        /// </summary>
        /// <returns></returns>
        public bool RestoreAllConfig()
        {
            return apiRestoreAllConfig(this.classInstance);
        }

        /// <summary>
        /// This method will be used to do Clock out configurations.
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="clockIndex">rate index from bit rate std table</param>
        /// <returns></returns>
        public bool ClockOut(int channel, int clockIndex)
        {
            return apiClockOut(this.classInstance, channel, clockIndex);
        }

        /// <summary>
        /// This method will be used to do Line Rate Configuration
        /// </summary>
        /// <param name="lineRate"></param>
        /// <param name="ClockSource"></param>
        /// <returns></returns>
        public bool LineRateConfiguration(double lineRate, int ClockSource)
        {
            return apiLineRateConfiguration(this.classInstance, lineRate, ClockSource);
        }
       
        /// <summary>
        /// This method will be used to set the prbs patter type on the TX and the RX "pattern belong to PrbsEnum"
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="rxpattern"></param>
        /// <param name="txpattern"></param>
        /// <returns></returns>
        public bool SetPRBSPattern(int channel, int TXpattern, int RXpattern, int txInvert, int rxInvert)
        {
            // The pattern and invert values go through as raw ints, so their encoding is whatever
            // the native side defines.
            return apiSetPRBSPattern(this.classInstance, channel, TXpattern, RXpattern, txInvert, rxInvert);
        }

        /// <summary>
        /// This method will be used to set the user defined pattern on the TX
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="pattern"></param>
        /// <returns></returns>
        public bool SetTxUserPattern(int channel, UInt64 pattern)
        {
            return apiSetTxUserPattern(this.classInstance, channel, pattern);
        }

        /// <summary>
        /// This method will be used to set the output ampltidue on the TX
        /// </summary>
        /// <param name="Channel">Channel</param>
        /// <param name="Amplitude">value This is in mV</param>
        public void OutputLevel(UInt16 Channel, double Amplitude)
        {
            // The native success flag is discarded, so callers cannot tell whether the level was
            // applied.
            apiOutputLevel(this.classInstance, Channel, Amplitude);
        }

        /// <summary>
        /// This method will be used to set the error injection mode.
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="errorCountToInject"></param>
        /// <returns></returns>
        public bool ErrorInserationMode(int channel, UInt16 errorCountToInject)
        {
            return apiErrorInserationMode(this.classInstance, channel, errorCountToInject);
        }

        /// <summary>
        /// This method will be used to change unit parameters - channel, status.. etc. 
        /// </summary>
        /// <param name="Channel"> channel   </param>   
        /// <param name="StatusID">enMONITOR_BER (etc...) enum. </param>
        /// <param name="Data">Out param</param>
        public void Monitor(int Channel, MonitorEnum StatusID, ref double Data)
        {
            // Channel and StatusID are narrowed to a byte with an unchecked cast, so channel 260
            // is sent as 4. The native result is discarded, so Data keeps its incoming value if
            // the call fails.
            apiMonitor(this.classInstance, (byte)Channel, (byte)StatusID, ref Data);
        }

        /// <summary>
        /// This method will be used to read the temperature from the unit at the current time.
        /// </summary>
        /// <param name="Channel"></param>
        /// <returns></returns>
        public double TempRead(int Channel)
        {
            return apiTempRead(this.classInstance, Channel);
        }

        /// <summary>
        /// This method will be used to get indication if the pattern detected.
        /// </summary>
        /// <param name="Channel"></param>
        /// <returns></returns>
        public bool PRBSVerfication(int Channel)
        {
            return apiPRBSVerfication(this.classInstance, Channel);           
        }
        /// <summary>
        /// The timer is in milliseconds and applies to the whole instance, not to a single channel.
        /// </summary>
        public bool SetBERCounter(UInt32 timerInms)
        {
            return apiSetBERCounter(this.classInstance, timerInms);
        }

        /// <summary>
        /// This method will be used to change the phase and margin for the BER run
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="Phase"></param>
        /// <param name="VerticalOffset"></param>
        /// <returns></returns>
        public bool ChangeBERPhase(int channel, Byte Phase, Byte VerticalOffset)
        {
            return apiChangeBERPhase(this.classInstance, channel, Phase, VerticalOffset);
        }

        /// <summary>
        /// This method will be used to return the current ber values for the 4 entry
        /// </summary>
        /// <param name="berValues"></param>
        /// <returns></returns>
        public bool DoInstantBER(ref double[] berValues)
        {
            // The array is passed without ref to native code. A blittable double[] is pinned and
            // filled in place, so the caller must allocate it at the size the native side writes.
            // The ref on the public parameter does not let the native side replace or resize the
            // array.
            return apiDoInstantBER(this.classInstance, berValues);
        }

        /// <summary>
        /// This method will enable the real time BERT feature
        /// </summary>
        /// <param name="enable"></param>
        public void DoBERRealTime(int enable)
        {
            // The native result is discarded, so callers cannot tell whether the real-time mode
            // changed.
            apiRealTimeBEREnable(this.classInstance, enable);
        }

        /// <summary>
        /// This method will be used to read the BER real time error count.
        /// </summary>
        /// <param name="errorCount"></param>
        /// <param name="TimeSpendIns"></param>
        /// <returns></returns>
        public bool ReadBERRealTime(ref UInt64[] errorCount, ref UInt32 TimeSpendIns)
        {
            // The errorCount array is filled in place by native code, like the BER array. The
            // caller must size it before the call. A null array reaches the native side as a null
            // pointer.
            return apiReadRealTimeBERR(this.classInstance, errorCount, ref TimeSpendIns);
        }

        /// <summary>
        /// This method will be used to chagne the BER units vertical offset.
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="verticalOffset"></param>
        /// <returns></returns>
        public bool BathTubVerticalOffset(int channel, int verticalOffset)
        {
            // The int offset is narrowed to a byte without a check, so 300 is sent as 44 and -1 as
            // 255. Callers should keep the offset in 0 to 255.
            return apiBathTubVerticalOffset(this.classInstance, channel, (Byte)verticalOffset);
        }

        /// <summary>
        /// This method will be used to get the eye back curve.
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="LineRate"></param>
        /// <param name="xValues"></param>
        /// <param name="berValues"></param>
        /// <returns></returns>
        public bool GetBathTubCurve(int Channel, double LineRate, ref double[]xValues, ref double[]berValues)
        {
            // LineRate is accepted but never forwarded. The x and BER arrays must be preallocated
            // by the caller to the length the native side fills.
            return apiGetBathTub(this.classInstance, Channel, xValues, berValues);
        }

        /// <summary>
        /// This method will be used to calculate the jitter.
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="targetBER"></param>
        /// <param name="jitterMeasurements"></param>
        /// <returns></returns>
        public bool CalculateJitter(int channel, double targetBER, ref double jitterMeasurements)
        {
            return apiCalculateJitter(this.classInstance, channel, targetBER, ref jitterMeasurements);      
        }

        /// <summary>
        /// This method used to get the eye values
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="xValues"></param>
        /// <param name="yValues"></param>
        /// <param name="berValues"></param>
        public void GetEye(int Channel, ref double[]xValues, ref double[]yValues, ref double[]berValues)
        {
            // All three arrays are filled in place and must be preallocated. The native bool
            // result is discarded, so a failed eye read leaves the arrays unchanged with no signal
            // to the caller.
            apiGetEye(this.classInstance, Channel, xValues, yValues, berValues);
        }

        /// <summary>
        /// This method will be used to get the eye measurments - width, height
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="targetBER"></param>
        /// <param name="eyeWidthStart"></param>
        /// <param name="eyeWidthEnd"></param>
        /// <param name="eyeHeightStart"></param>
        /// <param name="eyeHeightEnd"></param>
        /// <returns></returns>
        public bool GetEyeMeasurements(int channel, double targetBER, ref double eyeWidthStart, ref double eyeWidthEnd, ref double eyeHeightStart, ref double eyeHeightEnd)
        {
            return apiGetEyeMeasurements(this.classInstance, channel, targetBER, ref eyeWidthStart, ref eyeWidthEnd, ref eyeHeightStart, ref eyeHeightEnd);
        }

        /// <summary>
        /// This method will be used to get the fast diamond measurments
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="EyeWidth"></param>
        /// <param name="EyeHeight"></param>
        /// <returns></returns>
        public bool FastDiamond(int Channel, ref double EyeWidth, ref double EyeHeight)
        {
            // The native call returns an int. Only the value 1 maps to true; 0 and every other
            // code, including negative ones, come back as false.
            return ((apiFastDiamond(this.classInstance, Channel, ref EyeWidth, ref EyeHeight) == 1) ? true : false);
        }

        /// <summary>
        /// This method calculate the mask and result validation
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="x1"></param>
        /// <param name="x2"></param>
        /// <param name="x3"></param>
        /// <param name="x4"></param>
        /// <param name="x5"></param>
        /// <param name="x6"></param>
        /// <param name="y0"></param>
        /// <param name="y1"></param>
        /// <param name="y2"></param>
        /// <param name="y3"></param>
        /// <param name="y4"></param>
        /// <param name="y5"></param>
        /// <param name="y6"></param>
        /// <returns></returns>
        public int CalculateMaskMeasurements(int channel, double x1, double x2, double x3, double x4, double x5, double x6, double y0, double y1, double y2, double y3, double y4, double y5, double y6)
        {
            // The native int result is returned unchanged. Its meaning is defined by the native
            // side, not mapped to a bool here.
            return apiCalculateMaskMeasurements(this.classInstance, channel, x1, x2, x3, x4, x5, x6, y0, y1, y2, y3, y4, y5, y6);
        }

        /// <summary>
        /// This method will be used to control the preemphasis feature.
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="Value"></param>
        public bool PreEmphasis(int Channel, int Value)
        {
            return apiPreEmphasis(this.classInstance, Channel, Value);
        }

        /// <summary>
        /// This method will be used to control the postemphasis feature.
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="Value"></param>
        public bool PostEmphasis(int Channel, int Value)
        {
            return apiPostEmphasis(this.classInstance, Channel, Value);
        }

        /// <summary>
        /// This method will be used to enable/disable the DFE feature
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="Status"></param>
        public void DFEEnableDisable(int Channel, int Status)
        {
            // The native result is discarded, so callers cannot tell whether the DFE state
            // changed.
            apiDFEEnable(this.classInstance, Channel, Status);
        }

        /// <summary>
        /// This method will set the DFE type between 4 types 
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="Value"></param>
        public void DFESetValue(int Channel, UInt16 Value)
        {
            // The channel goes through a UInt16 cast before widening back to int, so only its low
            // 16 bits reach the native call. The native result is discarded.
            apiDFESetValue(this.classInstance, (UInt16)Channel, Value);
        }

        /// <summary>
        /// This method will set the phase skew on the TX
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="value">mUI</param>
        public bool PhaseSkew(int channel, double value)
        {
            return apiPhaseSkew(this.classInstance, channel, value);
        }

        /// <summary>
        /// This method will enable the PJ mode.
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="Status"></param>
        public bool PMEnable(int Channel, int Status)
        {
            return apiPMEnable(this.classInstance, Channel, Status);            
        }

        /// <summary>
        ///  This method will set the PJ mode frequency.
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="Frequency"></param>
        public bool SetPMFrequency(int Channel, double Frequency)
        {
            return apiSetPMFrequency(this.classInstance ,Channel, Frequency);
        }

        /// <summary>
        /// This method will be used to set the SJ on the PJ.
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="Amplitude"></param>
        public bool PMSJAmplitude(int Channel, int Amplitude)
        {
            // The int amplitude widens to the double the native entry point takes, so whole units
            // are the only values this overload can send.
            return apiPMSJAmplitude(this.classInstance, Channel, Amplitude);
        }

        /// <summary>
        /// This method will be used to enable the RJ on the PJ. 
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="Status"></param>
        public bool PMRJEnable(int Channel, int Status)
        {
            return apiPMRJEnable(this.classInstance, Channel, Status);
        }

        /// <summary>
        /// This method will be used to set the amplitue of the RJ of the PJ.
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="Amplitude"></param>
        public bool PMRJAmplitude(int Channel, double Amplitude)
        {
            return apiPMRJAmplitude(this.classInstance, Channel, Amplitude);
        }

        /// <summary>
        /// This method will be used to enable the AN.
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="Status"></param>
        public bool AMEnable(int Channel, int Status)
        {
            return apiAMEnable(this.classInstance, Channel, Status);
        }

        /// <summary>
        /// This method will be used to set the rj amplitude of the an.
        /// </summary>
        /// <param name="Channel"></param>
        /// <param name="Amplitude"></param>
        public bool AMRJAmplitude(int Channel, int Amplitude)
        {
            // The int amplitude widens to the double the native entry point takes, so fractional
            // amplitudes cannot be passed through this overload.
            return apiAMRJAmplitude(this.classInstance, Channel, Amplitude);
        }

        /// <summary>
        /// This method will be used to load default calibration when there is no support over the USB or LAN communicaiton.
        /// </summary>
        /// <returns></returns>
        public bool LoadDefaultCalibration()
        {
            return apiLoadDefaultCalibration(this.classInstance);
        }

        /// <summary>
        /// This method will be used to access the calibration valeus.
        /// </summary>
        /// <param name="values"></param>
        /// <returns></returns>
        public bool ReadCalibrationValues(ref double[] values)
        {
            // The values array is written in place by native code and must already have the length
            // the native side expects.
            return apiReadCalibrationValues(this.classInstance, values);
        }

        /// <summary>
        /// This method will be used to read data from EEPROM.
        /// </summary>
        /// <param name="Address"></param>
        /// <param name="Data"></param>
        /// <returns></returns>
        public bool GetEEPROMValues(UInt32 Address, ref UInt16 Data)
        {
            Data = 0;
            // The native result is passed on to the caller. Data is set to 0 first so that a
            // read that does not write it leaves a known value instead of whatever the caller
            // passed in.
            return apiReadEEPROMAddress(this.classInstance, Address, ref Data);
        }
   

        /// <summary>
        /// This method will be used to write data to EEPROM.
        /// </summary>
        /// <param name="Address"></param>
        /// <param name="Data"></param>
        /// <returns></returns>
        public bool WriteEEPROMAddress(UInt32 Address, UInt16 Data)
        {
            // The native result is passed on, so the caller learns whether the write succeeded.
            return apiWriteEEPROMAddress(this.classInstance, Address, Data);
        }       

        #endregion        
    }

}
