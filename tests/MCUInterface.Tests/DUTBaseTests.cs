/*
 * Builds the smallest DUTBase and DUTBasePin subclasses from two embedded resources, a register
 * map text and a chip configuration XML. The tests then check the settings layer above the
 * registers: settings split over two registers, listing that skips hidden entries, refused writes,
 * loading and saving register map files, and named pins with options. Simulated opens the chip
 * with connected set to false and no controller, and the tests read registers back through the
 * in-memory copy.
 */
using System.IO;
using System.Reflection;
using MCUInterface;
using Xunit;

namespace MCUInterface.Tests
{
	/// <summary>The smallest device of DUTBase: the test chip's register map and encrypted configuration.</summary>
	class TestChip : DUTBase
	{
		public TestChip() : base(Resource("testChip_regMap.txt"), Resource("testChip.xml")) { }

		public static Stream Resource(string name)
		{
			// GetManifestResourceStream returns null for an unknown name, so the resource names
			// must match how they were embedded.
			return Assembly.GetExecutingAssembly().GetManifestResourceStream(name);
		}

		public void Open(bool connected, string chip, string serialNumber, ILowLevelController dut)
		{
			// The controller is assigned before the base Open runs, so it is in place while the
			// chip is opened.
			_dut = dut;
			Open(connected, chip, serialNumber, 0);
		}

		/// <summary>
		/// The decimal forms simply route to the integer settings; converting decimal to ulong
		/// truncates any fraction and throws on negative values.
		/// </summary>
		protected override void WriteSettingDecimalFormat(string settingName, decimal settingValue) { WriteSetting(settingName, (ulong)settingValue); }
		protected override decimal ReadSettingDecimalFormat(string settingName) { return ReadSetting(settingName); }
	}

	class TestPins : DUTBasePin
	{
		public TestPins() : base(TestChip.Resource("testChip_regMap.txt"), TestChip.Resource("testChip.xml")) { }

		public void Open(string chip) { Open(false, chip, null, 0); }
	}

	public class DUTBaseTests
	{
		static TestChip Simulated()
		{
			TestChip chip = new TestChip();
			chip.Open(false, "TestChip", null, null);
			return chip;
		}

		[Fact]
		public void SettingSpreadOverTwoRegistersIsWrittenAndReadBackKeepingTheOtherBits()
		{
			TestChip chip = Simulated();
			Assert.Equal(0UL, chip.ReadSetting("WIDE"));
			Assert.Equal(0xAUL, chip.ReadSetting("other"));

			// 0x5C3 is split: the low byte C3 goes into register 1 and the 5 into the top half of
			// register 2. Register 2 becomes 0x5A because its low half keeps OTHER's 0xA. Setting
			// names match in any case.
			chip.WriteSetting("wide", 0x5C3);
			Assert.Equal(0xC3, chip.ReadInMemoryRegister(1));
			Assert.Equal(0x5A, chip.ReadInMemoryRegister(2));
			Assert.Equal(0x5C3UL, chip.ReadSetting("WIDE"));
			Assert.Equal(0xAUL, chip.ReadSetting("OTHER"));
		}

		[Fact]
		public void SettingsOfTheChipAndOfTheCommonGroupAreListedButNotHiddenOnes()
		{
			TestChip chip = Simulated();
			// Four settings are listed, and index 3 is RST; the hidden "secret" setting cannot be
			// looked up by name.
			Assert.Equal(4, chip.SettingCount);
			Assert.Equal("RST", chip.GetSettingInformation(3).name.Value);
			Assert.True(chip.GetSettingInformation("Status").readOnly2.BoolValue());
			Assert.Throws<DUTException>(() => chip.GetSettingInformation("secret"));
		}

		[Fact]
		public void WritesThatTheSettingForbidsAreRefused()
		{
			TestChip chip = Simulated();
			// STATUS is read-only and 16 does not fit OTHER's field; register 3 stays 0x80 after
			// these refused calls.
			Assert.Contains("read-only", Assert.Throws<DUTException>(() => chip.WriteSetting("STATUS", 0)).Message);
			Assert.Contains("too large", Assert.Throws<DUTException>(() => chip.WriteSetting("OTHER", 16)).Message);
			// The error message carries the unknown name in lower case.
			Assert.Contains("nosuch", Assert.Throws<DUTException>(() => chip.ReadSetting("NoSuch")).Message);
			Assert.Equal(0x80, chip.ReadInMemoryRegister(3));
		}

		[Fact]
		public void UnknownChipTypeIsRefusedAtOpen()
		{
			Assert.Throws<DUTException>(() => new TestChip().Open(false, "other", null, null));
		}

		[Fact]
		public void RegisterMapFileUpdatesOnlyItsAddressesAndIsWrittenOut()
		{
			TestChip chip = Simulated();
			string file = Path.GetTempFileName();
			// The file only holds address 2, so register 0 keeps the 0x15 from the embedded map.
			File.WriteAllText(file, "2,F1h\n");
			chip.ReadRegisterMapFile(file);
			Assert.Equal(0xF1, chip.ReadRegister(2));
			Assert.Equal(0x15, chip.ReadRegister(0));

			chip.WriteRegister(4, 0x33);
			// The file written after setting register 4 holds five entries, with both changes in
			// it.
			chip.WriteRegisterMapTextFile(file);
			RegisterMap written = new RegisterMap(file, true);
			Assert.Equal(5, written.Count);
			Assert.Equal(0x33, written.GetRegister(4));
			Assert.Equal(0xF1, written.GetRegister(2));
		}

		[Fact]
		public void PinsAreSetByOptionOrValueAndReadBackWithinTheirBits()
		{
			TestPins pins = new TestPins();
			// The chip name matches in any case.
			pins.Open("TESTCHIP");
			Assert.Equal(2, pins.PinDescriptionCount);
			Assert.True(pins.ContainsPin("en"));

			pins.SetPin("EN", 1);
			pins.SetPin("fs", "FAST");
			// Setting EN to 1 and FS to FAST gives register 4 the value 0x0D, and FS reads back as
			// 3.
			Assert.Equal(0x0D, pins.ReadRegister(4));
			Assert.Equal(3, pins.GetPin("FS"));
			Assert.Equal("fast", pins.GetPinAsString("fs"));
			Assert.Equal("on", pins.GetPinAsString("EN"));

			// "medium" is not one of FS's options, so it is refused like an unknown pin.
			Assert.Throws<DUTException>(() => pins.SetPin("FS", "medium"));
			Assert.Throws<DUTException>(() => pins.GetPin("nosuch"));
		}
	}
}
