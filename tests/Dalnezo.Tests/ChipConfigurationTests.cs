/*
 * Reads a chip-configuration XML file copied beside the test assembly and checks typed access to
 * its single group: settings, registers, options and pins, absent optional parts, index and cursor
 * bounds, and the lower limit on numberOfBits. The last test builds a document in memory with New,
 * Add, Insert, Replace and Remove calls and reads it back. Missing or out-of-range items are
 * expected to throw Dalnezo.Xml.XmlException, while a bad numberOfBits throws a plain Exception.
 */
using System;
using System.IO;
using ChipConfiguration;
using Dalnezo.Types;
using Xunit;

namespace Dalnezo.Tests
{
	public class ChipConfigurationTests
	{
		/// <summary>
		/// Parses the text with ChipConfigurationDoc.LoadFromString and wraps the returned document
		/// in the chipConfigType root accessor.
		/// </summary>
		static chipConfigType Load()
		{
			string xml = File.ReadAllText(Path.Combine(Path.GetDirectoryName(typeof(ChipConfigurationTests).Assembly.Location), "chipConfiguration.xml"));
			return new chipConfigType(new ChipConfigurationDoc().LoadFromString(xml));
		}

		[Fact]
		public void ReadsSettingsRegistersOptionsAndPins()
		{
			chipConfigType config = Load();
			Assert.Equal(1, config.groupCount);
			groupType group = config.GetgroupAt(0);
			Assert.Equal("demo", group.chip.ToString());

			regMapType regMap = group.regMap;
			Assert.Equal(3, regMap.settingCount);
			settingType bw = regMap.GetsettingAt(0);
			Assert.Equal("BWSEL", bw.name.Value);
			Assert.Equal("Loop bandwidth", bw.longName.ToString());
			Assert.Equal(4L, ((SchemaLong)bw.numberOfBits).Value);
			Assert.False(bw.hidden.Value);
			Assert.False(bw.readOnly2.BoolValue());
			Assert.Equal(2, bw.registerCount);
			registerType reg = bw.GetregisterAt(1);
			Assert.Equal(new[] { 3, 1, 4, 0 }, new[] { reg.addr.Value, reg.mask.Value, reg.lsb.Value, reg.startBit.Value });
			Assert.Equal("Selects the loop bandwidth.", bw.generalDescription.ToString());

			optionInformationType options = bw.optionInformation;
			Assert.Equal(2, options.optionCount);
			Assert.Equal(0, options.GetoptionAt(0).value2.Value);
			Assert.Equal("lowest bandwidth", options.GetoptionAt(0).longDescription.ToString());
			Assert.Equal("wide", options.GetoptionAt(1).shortDescription.ToString());

			settingType rst = regMap.GetsettingAt(1);
			Assert.True(rst.hidden.Value);
			Assert.True(rst.selfClearing.Value);
			Assert.Equal("136", rst.register.addr.ToString());

			string names = "";
			// Mysettings yields the settings in document order; appending each name's string form
			// gives BWSEL;RST;BAD;.
			foreach (settingType s in regMap.Mysettings)
				names += s.name + ";";
			Assert.Equal("BWSEL;RST;BAD;", names);

			pinDescriptionType pin = group.pinOut.GetpinDescriptionAt(0);
			Assert.Equal("RATE", pin.name.ToString());
			// 4294967296 is above both the int and uint ranges, so pinNumber has to carry a 64-bit
			// value.
			Assert.Equal(4294967296L, pin.pinNumber.Value);
			Assert.Equal(12, pin.mask.Value);
			Assert.Equal("Three-level rate pin.", pin.generalDescription.ToString());
			Assert.Equal(2, pin.pinOptionCount);
			Assert.Equal("low rate", pin.GetpinOptionAt(0).description.ToString());
			Assert.Equal(3, pin.GetpinOptionAt(1).value2.Value);
		}

		[Fact]
		public void MissingOptionalPartsAreReportedAbsent()
		{
			chipConfigType config = Load();
			settingType rst = config.GetgroupAt(0).regMap.GetsettingAt(1);
			Assert.False(rst.HaslongName());
			Assert.False(rst.HasgeneralDescription());
			Assert.Equal(0, rst.optionInformationCount);
			// An absent element has no null value: reading it throws XmlException, so callers need
			// to test Has... first.
			Assert.Throws<Dalnezo.Xml.XmlException>(() => rst.generalDescription);
			Assert.False(config.GetgroupAt(0).pinOut.pinDescription.GetpinOptionAt(1).Hasdescription());
		}

		[Fact]
		public void IndexPastTheEndThrows()
		{
			regMapType regMap = Load().GetgroupAt(0).regMap;
			Assert.Throws<Dalnezo.Xml.XmlException>(() => regMap.GetsettingAt(3));
			Assert.Throws<Dalnezo.Xml.XmlException>(() => regMap.GetsettingAt(-1));
			Assert.Throws<Dalnezo.Xml.XmlException>(() => regMap.RemovesettingAt(5));

			// The starting cursor is on the first of the 3 settings. Three advances step past the
			// last one and give null, and reading at a null cursor throws.
			System.Xml.XmlNode cursor = regMap.GetStartingsettingCursor();
			for (int i = 0; i < 3; i++)
				cursor = regMap.GetAdvancedsettingCursor(cursor);
			Assert.Null(cursor);
			Assert.Throws<Dalnezo.Xml.XmlException>(() => regMap.GetsettingValueAtCursor(cursor));
		}

		[Fact]
		public void NumberOfBitsBelowOneIsRefused()
		{
			settingType bad = Load().GetgroupAt(0).regMap.GetsettingAt(2);
			// The third setting in the file holds a numberOfBits below 1. The check fires on read
			// as well as on construction, and 1 is the lowest value accepted.
			Exception e = Assert.Throws<Exception>(() => bad.numberOfBits);
			Assert.Equal("Value of numberOfBits is out of range.", e.Message);
			Assert.Throws<Exception>(() => new numberOfBitsType("0"));
			Assert.Equal(1L, new numberOfBitsType("1").Value);
		}

		[Fact]
		public void BuildsADocumentInMemory()
		{
			chipConfigType config = new chipConfigType(new ChipConfigurationDoc(), "", "", "chipConfig");
			groupType group = config.Newgroup();
			group.Addchip(new SchemaString("built"));
			config.Addgroup(group);
			regMapType regMap = group.NewregMap();
			group.AddregMap(regMap);

			regMap.Addsetting(NewSetting(regMap, "B", "2"));
			// The order after each step is B; then A, B; then A, B, X. ReplacesettingAt(…, 2) then
			// swaps X for C, leaving A B C, with C's numberOfBits of 3.
			regMap.InsertsettingAt(NewSetting(regMap, "A", "1"), 0);
			regMap.Addsetting(NewSetting(regMap, "X", "8"));
			regMap.ReplacesettingAt(NewSetting(regMap, "C", "3"), 2);
			Assert.Equal(3, regMap.settingCount);
			Assert.Equal("A B C", regMap.GetsettingAt(0).name + " " + regMap.GetsettingAt(1).name + " " + regMap.GetsettingAt(2).name);
			Assert.Equal(3L, regMap.GetsettingAt(2).numberOfBits.Value);

			settingType b = regMap.GetsettingAt(1);
			b.ReplacenameAt(new SchemaString("B2"), 0);
			b.AddgeneralDescription(new SchemaString("first"));
			b.ReplacegeneralDescriptionAt(new SchemaString("second"), 0);
			// An empty SchemaString adds nothing: AddlongName returns null and HaslongName stays
			// false.
			Assert.Null(b.AddlongName(new SchemaString()));
			Assert.False(b.HaslongName());
			registerType reg = b.Newregister();
			reg.Addaddr(new SchemaInt("7"));
			b.Addregister(reg);
			// b was fetched before these edits, and the test expects them to be visible through
			// regMap.
			Assert.Equal("B2", regMap.GetsettingAt(1).name.Value);
			Assert.Equal("second", b.generalDescription.Value);
			Assert.Equal(7, b.register.addr.Value);

			// Removing index 0 makes b's setting the first, which the regMap.setting property
			// returns.
			regMap.RemovesettingAt(0);
			b.RemovegeneralDescription();
			Assert.Equal("B2", regMap.setting.name.ToString());
			Assert.False(b.HasgeneralDescription());
			Assert.Equal("built", config.group.chip.ToString());
		}

		/// <summary>
		/// Gives the setting a name, numberOfBits and hidden, and leaves placing it in the list to
		/// the caller.
		/// </summary>
		static settingType NewSetting(regMapType regMap, string name, string bits)
		{
			settingType s = regMap.Newsetting();
			s.Addname(new SchemaString(name));
			s.AddnumberOfBits(new numberOfBitsType(bits));
			s.Addhidden(new SchemaBoolean("false"));
			return s;
		}
	}
}
