using System;
using System.IO;
using MCUInterface;
using Xunit;

namespace MCUInterface.Tests
{
	/// <summary>Each test plugs in a fresh board of the SiUSBXp stand-in (one process-wide board, so one class).</summary>
	public class BoardTests
	{
		static F32xMCUCommunication PlugIn(string serial)
		{
			// Both variables are set before the object is built and before any Open, so each test
			// starts from its own board.
			Environment.SetEnvironmentVariable("SIUSBXP_NUM_DEVICES", "1");
			Environment.SetEnvironmentVariable("SIUSBXP_SERIAL", serial);
			return new F32xMCUCommunication();
		}

		[Fact]
		public void BoardIsListedOpenedAndItsDUTRegistersWrittenAndRead()
		{
			F32xMCUCommunication mcu = PlugIn("TESTEVB42");
			Assert.Equal(new[] { "TESTEVB42" }, F32xMCUCommunication.GetConnectedUSBXpressControllers());
			// The shorter lower-case name still opens the board whose serial is TESTEVB42.
			mcu.Open("evb42");
			Assert.True(mcu.Opened);
			Assert.Equal(1.0, mcu.QueryMicrocodeVersion(), 3);

			mcu.CommunicationWithDUTMode = F32xMCUCommunication.CommunicationModeType.I2C;
			// The later reads with commands 0xA0 and 0x80 return, in byte 1, the 0x11 and 0x22
			// sent with commands 0x60 and 0x40.
			mcu.CommunicateWithDUT(0x00, 0x80, null, 0);
			mcu.CommunicateWithDUT(0x60, 0x11, null, 0);
			mcu.CommunicateWithDUT(0x40, 0x22, null, 50);
			mcu.CommunicateWithDUT(0x00, 0x80, null, 0);
			Assert.Equal(0x11, mcu.CommunicateWithDUT(0xA0, 0, null, 0)[1]);
			Assert.Equal(0x22, mcu.CommunicateWithDUT(0x80, 0, null, 0)[1]);
			mcu.Close();
			Assert.False(mcu.Opened);
			// After Close every command is refused with CommunicationException.
			Assert.Throws<CommunicationException>(() => mcu.CommunicateWithDUT(0x80, 0, null, 0));
		}

		[Fact]
		public void SlaveDeviceKeepsWhatIsWrittenAndAnAbsentOneFails()
		{
			F32xMCUCommunication mcu = PlugIn("EVB-SLAVE");
			mcu.Open(0);
			byte[] write = { 0x05, 1, 2, 3 }, address = { 0x05 };
			// The write buffer starts with the address byte 0x05, followed by the data 1, 2, 3;
			// the read below sends only that address and asks for three bytes.
			mcu.CommunicateWithSlaveDevice(0x50, ref write, 0, 0);
			// The reply holds four bytes: a leading 0, then the three data bytes written above.
			Assert.Equal(new byte[] { 0, 1, 2, 3 }, mcu.CommunicateWithSlaveDevice(0x50, ref address, 3, 0));

			// No device answers at 0x70, so the transfer fails.
			Assert.Throws<CommunicationException>(() => mcu.CommunicateWithSlaveDevice(0x70, ref address, 1, 0));
			mcu.Close();
		}

		[Fact]
		public void DigitalPortsAreSetClearedToggledWrittenAndQueried()
		{
			F32xMCUCommunication mcu = PlugIn("EVB-IO");
			mcu.Open("EVB-IO", F32xMCUCommunication.ConnectedControllerStringOption.SerialNumber);
			// Each call returns six bytes, a leading 0 and then the five port values. Setting 0x0F
			// and 0x80 gives 0x0F and 0x80; clearing 0x03 leaves 0x0C; toggling 0x01 on the third
			// port turns 0x80 into 0x81.
			Assert.Equal(new byte[] { 0, 0x0F, 0, 0x80, 0, 0 }, mcu.SetDigitalBits(0x0F, 0, 0x80, 0, 0));
			Assert.Equal(new byte[] { 0, 0x0C, 0, 0x80, 0, 0 }, mcu.ClearDigitalBits(0x03, 0, 0, 0, 0));
			Assert.Equal(new byte[] { 0, 0x0C, 0, 0x81, 0, 0 }, mcu.ToggleDigitalBits(0, 0, 0x01, 0, 0));
			mcu.WriteDigitalIOPort(F32xMCUCommunication.PortNumberType.Port4, 0x5A);
			Assert.Equal(0x5A, mcu.QueryDigitalIOPort(F32xMCUCommunication.PortNumberType.Port4)[1]);
			mcu.SetAnalogMUX(3, 0x1F);
			Assert.Equal(new byte[] { 0, 0x01, 0x17 }, mcu.QueryAnalogVoltage());
			mcu.SetAnalogMUX(0x1F, 3);
			// With the two MUX inputs swapped, the reading is all zeros.
			Assert.Equal(new byte[] { 0, 0, 0 }, mcu.QueryAnalogVoltage());
			mcu.Close();
		}

		[Fact]
		public void OpeningFailsForAnUnknownBoardAndWithoutABoard()
		{
			F32xMCUCommunication mcu = PlugIn("EVB-ONE");
			Assert.Contains("requested device", Assert.Throws<CommunicationException>(() => mcu.Open("EVB-TWO")).Message);
			Assert.Contains("not opened", Assert.Throws<CommunicationException>(() => mcu.QueryDigitalIOPort(F32xMCUCommunication.PortNumberType.Port0)).Message);

			// With no devices, listing returns null and both ways of opening fail; the count is
			// set back to one at the end for the other tests.
			Environment.SetEnvironmentVariable("SIUSBXP_NUM_DEVICES", "0");
			Assert.Null(F32xMCUCommunication.GetConnectedUSBXpressControllers());
			Assert.Contains("no connected USB devices", Assert.Throws<CommunicationException>(() => mcu.Open("EVB-ONE")).Message);
			Assert.Throws<CommunicationException>(() => mcu.Open(0));
			Environment.SetEnvironmentVariable("SIUSBXP_NUM_DEVICES", "1");
		}

		[Fact]
		public void CommandsAndLoggedExceptionsAreWrittenToTheStatusLog()
		{
			string log = Path.GetTempFileName();
			// Logging goes to a fresh temp file, and EnableLogging is switched off in finally so
			// later tests stop writing to it.
			StatusLogFile.SetLogFileName(log);
			StatusLogFile.EnableLogging = true;
			try
			{
				F32xMCUCommunication mcu = PlugIn("EVB-LOG");
				mcu.Open("EVB-LOG");
				mcu.WriteDigitalIOPort(F32xMCUCommunication.PortNumberType.Port1, 0x0B);
				mcu.Close();
				new DUTException("logged here").Log();
			}
			finally
			{
				StatusLogFile.EnableLogging = false;
			}
			string text = File.ReadAllText(log);
			// The logged command line ends with the written value 0B after its other bytes.
			Assert.Contains(",Command Write Digital IO Port: 43 01 0B ", text);
			Assert.Contains(",logged here", text);
		}
	}
}
