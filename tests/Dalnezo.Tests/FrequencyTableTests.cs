/*
 * Loads the frequency-table XML beside the test assembly and checks both entries, including 64-bit
 * fields such as n2_ls of 5000000000 and text such as 25/17.
 */
using System.IO;
using frequencyTable;
using Xunit;

namespace Dalnezo.Tests
{
	public class FrequencyTableTests
	{
		[Fact]
		public void ReadsEveryEntryOfTheTable()
		{
			string xml = File.ReadAllText(Path.Combine(Path.GetDirectoryName(typeof(FrequencyTableTests).Assembly.Location), "frequencyTable.xml"));
			frequencyTableType table = new frequencyTableType(new frequencyTableDoc().LoadFromString(xml));
			Assert.Equal(2, table.entryCount);

			// entry returns the first of the two entries.
			entryType first = table.entry;
			Assert.Equal("SONET", first.tableName.ToString());
			Assert.False(first.narrowBandOnly.Value);
			Assert.Equal(2430, first.nfs.Value);

			entryType second = table.GetentryAt(1);
			Assert.Equal("25/17", second.multiplicationFactor.ToString());
			Assert.True(second.narrowBandOnly.Value);
			Assert.Equal(25000000, second.fin.Value);
			Assert.Equal(5000000000L, second.n2_ls.Value);
			Assert.Equal(17L, second.denominator.Value);
			Assert.Equal(17, second.n3.Value);

			int settings = 0;
			// Myentrys visits both entries, and their settingNumber values must add up to 3.
			foreach (entryType e in table.Myentrys)
				settings += e.settingNumber.Value;
			Assert.Equal(3, settings);
		}
	}
}
