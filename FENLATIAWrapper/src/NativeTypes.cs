using System;
using System.Runtime.InteropServices;

namespace FENLATIA.Wrapper
{
	/// <summary>
	/// Enums and structs passed to the native TDR/TDT library. Enums travel as 4-byte ints, bools
	/// inside structs as one byte; field order defines the native layout.
	/// </summary>
	public enum PulseMode
	{
		/// <summary>Reflection: the step is sent and measured on the same channel.</summary>
		TDR = 0,
		/// <summary>Transmission: the step is measured after it has passed the line.</summary>
		TDT = 1,
	}

	public enum ClockMode
	{
		Loopback = 0,
		External = 1,
	}

	public enum AveragingType
	{
		None = 0,
		Averaging_Software = 1,
	}

	public enum SignalCoding
	{
		NRZ = 0,
		PAM4 = 1,
	}

	public enum E_PatternLength
	{
		PRBS7 = 0,
		PRBS9 = 1,
		PRBS15 = 2,
		PRBS23 = 3,
		PRBS31 = 4,
		UserDefined = 5,
	}

	public enum CONNMODE
	{
		UNDETECTED = 0,
		ETHERNET = 1,
		DEMO = 2,
	}

	/// <summary>
	/// Read_Write argument of the register access (cast to ushort).
	/// </summary>
	public enum Operation
	{
		Read = 0,
		Write = 1,
	}

	public enum MLTDRTHDMODE
	{
		FENLATIA_THD_PERCENT = 0,
		FENLATIA_THD_DB = 1,
	}

	public enum MLTDRINPUT
	{
		SINGLE_ENDED = 0,
		DIFFERENTIAL = 1,
	}

	public enum MLTDRAVERAGINGTYPE
	{
		FENLATIA_NOAVG = 0,
		FENLATIA_MOVINGAVG = 1,
	}

	[StructLayout(LayoutKind.Sequential)]
	public struct BoardInfo
	{
		public int boardID;
		public int HWRev;
		[MarshalAs(UnmanagedType.I1)]
		public bool IsUsingNewSiLab;
		public double FWRev;
	}

	[StructLayout(LayoutKind.Sequential)]
	public struct FwOptions
	{
		public int Channels;
		[MarshalAs(UnmanagedType.I1)]
		public bool TDR;
		[MarshalAs(UnmanagedType.I1)]
		public bool TDT;
		[MarshalAs(UnmanagedType.I1)]
		public bool DSO;
		[MarshalAs(UnmanagedType.I1)]
		public bool BER;
	}

	/// <summary>
	/// Settings of a handle made by the parameterless TDRWrapper constructor. The configure
	/// results are { time step s, samples, frequency step Hz, frequency points }.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct FENLATIAConfigurationParams
	{
		public PulseMode PulseMode;
		public int SamplesCount;
		/// <summary>Channels written by a capture; the capture buffers must have this many rows.</summary>
		public int NumberOfChannels;
		public double LineRate;
		public double SamplingFrequency;
		/// <summary>Peak-to-peak amplitude in mV.</summary>
		public int VoltageAmplitude;
		public E_PatternLength Pattern;
		public SignalCoding SignalCoding;
		public UInt64 UserDefinedPattern;
		[MarshalAs(UnmanagedType.I1)]
		public bool enableGrayMapping;
	}

	/// <summary>
	/// Sdd21 settings: pair p is channels 2p and 2p+1; the output has nPairs rows of
	/// frequencyResolution points.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct FENLATIASparamConfig
	{
		public int nPairs;
		public int frequencyResolution;
		public int smoothingWindow;
	}

	[StructLayout(LayoutKind.Sequential)]
	public struct fenlatiaImpedanceParams
	{
		public MLTDRINPUT input;
		public MLTDRAVERAGINGTYPE type;
		public int nAvgs;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = TDRWrapper.MAX_CHANNELS)]
		public int[] Offset;
		public int smoothingWindow;
	}
}
