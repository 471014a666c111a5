/*
 * Checks the register map text format: a decimal address and a hex value ending in h on each line,
 * with # comments and blank lines skipped. A map built with unique addresses is compared with a
 * list that allows repeats. Bad lines and missing files must raise CommunicationException.
 */
using System.IO;
using System.Text;
using MCUInterface;
using Xunit;

namespace MCUInterface.Tests
{
	public class RegisterMapTests
	{
		static string TempFile(string text)
		{
			string path = Path.GetTempFileName();
			File.WriteAllText(path, text);
			return path;
		}

		[Fact]
		public void FileIsReadChangedClonedAndWrittenBackInTheSameFormat()
		{
			// The header, the blank line, the leading spaces, the trailing comment and lower-case
			// hex are all accepted; three entries remain.
			string file = TempFile("# header\n\n  7,3Ah # seven\n16,ffh\n200,0h\n");
			RegisterMap map = new RegisterMap(file, true);
			Assert.Equal(3, map.Count);
			Assert.Equal(0x3A, map.GetRegister(7));
			Assert.Equal(0xFF, map.GetRegister(16));

			// The clone does not share storage: a later change to map leaves copy's 0 at address
			// 200.
			RegisterMap copy = map.Clone();
			map.SetRegister(200, 0x5C);
			Assert.Equal(0, copy.GetRegister(200));

			map.WriteRegisterMapTextFile(file);
			RegisterMap back = DUTBase.GenericReadRegisterMapTextFile(file);
			// Writing and rereading keep the entries in their original order.
			Assert.Equal(new byte[] { 7, 16, 200 }, new[] { back.Address(0), back.Address(1), back.Address(2) });
			Assert.Equal(new byte[] { 0x3A, 0xFF, 0x5C }, new[] { back.Register(0), back.Register(1), back.Register(2) });
		}

		[Fact]
		public void StreamMayRepeatAnAddressOnlyWhenAddressesNeedNotBeUnique()
		{
			byte[] text = Encoding.ASCII.GetBytes("1,01h\n1,02h\n");
			// Read from a stream, a repeated address is kept as two entries; index 1 is the second
			// one, value 2.
			RegisterMap list = DUTBase.GenericReadRegisterMapTextFile(new StreamReader(new MemoryStream(text)));
			Assert.Equal(2, list.Count);
			Assert.Equal(2, list.Register(1));
			// Looking up by address fails when the address repeats, and building a unique map from
			// the same text fails at once.
			Assert.Throws<System.ArgumentException>(() => list.GetRegister(1));
			Assert.Throws<System.ArgumentOutOfRangeException>(() => new RegisterMap(new MemoryStream(text), true));
		}

		[Theory]
		[InlineData("5,12")]          // no h after the hex data
		[InlineData("5,12h,7")]       // three elements
		[InlineData("300,12h")]       // address beyond a byte
		[InlineData("5,zzh")]         // not hex
		public void MalformedLineIsACommunicationException(string line)
		{
			Assert.Throws<CommunicationException>(() => DUTBase.GenericReadRegisterMapTextFile(TempFile(line)));
		}

		[Fact]
		public void MissingFileIsACommunicationException()
		{
			// The error for a missing path says that the file does not exist.
			var ex = Assert.Throws<CommunicationException>(() => DUTBase.GenericReadRegisterMapTextFile("/nonexistent/map.txt"));
			Assert.Contains("does not exist", ex.Message);
		}
	}
}
