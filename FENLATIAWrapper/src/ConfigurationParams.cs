/*
 * Packs acquisition and transmit settings into one value laid out for native interop, and each
 * field's attribute fixes its marshalled width. The constructor is the only place the fields are
 * set. It copies the caller's values, gives the remaining fields fixed defaults, and builds the
 * four-entry per-channel arrays from single values.
 */
using System;
using System.Runtime.InteropServices;

namespace FENLATIA.Wrapper
{
	/// <summary>
	/// The fields are private and the struct uses default sequential layout, so declaration order
	/// and the MarshalAs widths define the native layout. Reordering or retyping any field changes
	/// what native code reads at each offset.
	/// </summary>
	public struct ConfigurationParams
	{
		[MarshalAs(UnmanagedType.I4)]
		PulseMode PulseMode;
		/// <summary>
		/// Marshalled inline as exactly eight ints, while the tap and level arrays below are four.
		/// The constructor stores the caller's arrays as given.
		/// </summary>
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 8)]
		int[] ChannelsConfig;
		[MarshalAs(UnmanagedType.I4)]
		int SamplesCount;
		/// <summary>
		/// I1 marshals each bool as a single byte instead of the four-byte default.
		/// </summary>
		[MarshalAs(UnmanagedType.I1)]
		bool IsTimeDomain;
		[MarshalAs(UnmanagedType.I4)]
		ClockMode ClockMode;
		[MarshalAs(UnmanagedType.R8)]
		double InputFrequency;
		[MarshalAs(UnmanagedType.I4)]
		int VoltageAmplitude;
		[MarshalAs(UnmanagedType.R8)]
		double LineRate;
		[MarshalAs(UnmanagedType.R8)]
		double RateDivider;
		[MarshalAs(UnmanagedType.I4)]
		int PatternLength;
		[MarshalAs(UnmanagedType.I4)]
		int NumberOfAverages;
		[MarshalAs(UnmanagedType.I4)]
		AveragingType AveragingType;
		[MarshalAs(UnmanagedType.I4)]
		SignalCoding SignalCoding;
		[MarshalAs(UnmanagedType.R8)]
		double AttenuationDB;
		[MarshalAs(UnmanagedType.I4)]
		int SamplingFrequencyIndexInput;
		[MarshalAs(UnmanagedType.I4)]
		int BandwidthSelect;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		E_PatternLength[] TxPattern;
		[MarshalAs(UnmanagedType.R8)]
		double SamplingFrequency;
		[MarshalAs(UnmanagedType.R8)]
		double RateDelay;
		[MarshalAs(UnmanagedType.R8)]
		double Otherdelay;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		int[] MainTap;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		int[] PreEmphasis;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		int[] PostEmphasis;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		int[] OutputLevel;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		int[] OuterEyeLevel;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		int[] InnerEyeLevel;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		UInt64[] UserDefinedPatternLow;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		UInt64[] UserDefinedPatternMid;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		UInt16[] repetition1;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		UInt16[] repetition2;
		[MarshalAs(UnmanagedType.I1)]
		bool enable7Taps;
		[MarshalAs(UnmanagedType.I1)]
		bool enableGrayMapping;
		[MarshalAs(UnmanagedType.I1)]
		bool enableHost;
		[MarshalAs(UnmanagedType.I1)]
		bool preset;
		[MarshalAs(UnmanagedType.I4)]
		int presetIndex;

		/// <summary>
		/// Optional parameters cover clock, timing, preset and the user pattern words.
		/// samplingFrequency defaults to NaN, and ud_lsb defaults to 0xFFFFFFFF, the low 32 bits
		/// set.
		/// </summary>
		public ConfigurationParams(PulseMode pulseMode, int[] channelsConfig, int samplesCount, bool isTimeDomain,
												double lineRate, int divider, E_PatternLength txPattern, int voltageAmplitude,
												int[] mainTap, int[] preEmphasis, int[] postEmphasis,
												ClockMode clockMode = Wrapper.ClockMode.Loopback, double inputFrequency = 0, double samplingFrequency = double.NaN, double rateDelay = 0, double otherdelay = 0,
												bool preset_ = false, int presetIndx_ = -1, UInt64 ud_msb = 0, UInt64 ud_lsb = 0xFFFFFFFF)
		{
			PulseMode = pulseMode;
			ChannelsConfig = channelsConfig;
			SamplesCount = samplesCount;
			IsTimeDomain = isTimeDomain;
			ClockMode = clockMode;
			VoltageAmplitude = voltageAmplitude;
			LineRate = lineRate;
			// The int divider is widened into the double field.
			RateDivider = divider;
			// PatternLength, averaging, coding, attenuation and bandwidth get fixed values that no
			// parameter exposes.
			PatternLength = 0;
			InputFrequency = inputFrequency;
			NumberOfAverages = 1;
			AveragingType = AveragingType.Averaging_Software;
			SignalCoding = SignalCoding.NRZ;
			AttenuationDB = 0;
			SamplingFrequencyIndexInput = 0;
			BandwidthSelect = 2;
			SamplingFrequency = samplingFrequency;
			RateDelay = rateDelay;
			Otherdelay = otherdelay;
			MainTap = mainTap;
			PreEmphasis = preEmphasis;
			PostEmphasis = postEmphasis;

			// Each per-channel array gets four entries, matching its SizeConst = 4.
			int n_ch = 4;
			TxPattern = new E_PatternLength[n_ch];
			UserDefinedPatternMid = new UInt64[n_ch];
			UserDefinedPatternLow = new UInt64[n_ch];
			repetition1 = new UInt16[n_ch];
			repetition2 = new UInt16[n_ch];
			OuterEyeLevel = new int[n_ch];
			InnerEyeLevel = new int[n_ch];
			OutputLevel = new int[n_ch];

			// Every channel receives the same pattern and pattern words. With defaults,
			// UserDefinedPatternLow becomes four copies of 0xFFFFFFFF and UserDefinedPatternMid
			// four zeros.
			for (int i = 0; i < n_ch; i++)
			{
				TxPattern[i] = txPattern;
				UserDefinedPatternLow[i] = ud_lsb;
				repetition1[i] = 1;
				UserDefinedPatternMid[i] = ud_msb;
				repetition2[i] = 0;
				OuterEyeLevel[i] = 2000;
				InnerEyeLevel[i] = 1000;
				OutputLevel[i] = 100;
			}
			enable7Taps = false;
			enableGrayMapping = false;
			// Host is enabled by default, and the defaults pair presetIndex -1 with preset false.
			enableHost = true;
			preset = preset_;
			presetIndex = presetIndx_;
		}
	}
}
