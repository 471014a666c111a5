// Build tool: EncryptXml <readable.xml> <encrypted file> <key> writes the file that
// MCUInterface.XMLDataInterface.LoadXMLDataFromFile/-Stream decrypts with the same key.
using System;
using System.IO;
using EncryptionClassLibrary.Encryption;

static class Program
{
	static int Main(string[] args)
	{
		if (args.Length != 3)
		{
			Console.Error.WriteLine("usage: EncryptXml <readable.xml> <encrypted file> <key>");
			return 1;
		}
		Data encrypted = new Symmetric(Symmetric.Provider.TripleDES, true).Encrypt(new Data(File.ReadAllText(args[0])), new Data(args[2]));
		File.WriteAllBytes(args[1], encrypted.Bytes);
		return 0;
	}
}
