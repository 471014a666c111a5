// Stand-in for the outside library EncryptionClassLibrary.Encryption, which cannot be had: the
// symmetric cipher that 010's XMLDataInterface decrypts chip-configuration files with, and that
// EncryptXml (beside this file) encrypts them with at build time. Built on .NET's TripleDES (CBC,
// PKCS7 padding); the key string is turned into the 24-byte key by SHA-256.
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace EncryptionClassLibrary.Encryption
{
	/// <summary>Encrypts and decrypts Data with a symmetric algorithm.</summary>
	public class Symmetric
	{
		public enum Provider { TripleDES }

		private readonly SymmetricAlgorithm _crypto;

		/// <param name="useDefaultInitializationVector">True: a fixed IV of zeros, so that another
		/// instance decrypts what this one encrypted; false: a random IV kept by this instance.</param>
		public Symmetric(Provider provider, bool useDefaultInitializationVector)
		{
			_crypto = new TripleDESCryptoServiceProvider();
			if (useDefaultInitializationVector) _crypto.IV = new byte[_crypto.BlockSize / 8];
			else _crypto.GenerateIV();
		}

		public Data Encrypt(Data data, Data key)
		{
			return Transform(data, key, true);
		}

		public Data Decrypt(Data encryptedData, Data key)
		{
			return Transform(encryptedData, key, false);
		}

		private Data Transform(Data data, Data key, bool encrypt)
		{
			byte[] k = new byte[24];
			using (SHA256 sha = SHA256.Create()) Array.Copy(sha.ComputeHash(key.Bytes), k, k.Length);
			ICryptoTransform t = encrypt ? _crypto.CreateEncryptor(k, _crypto.IV) : _crypto.CreateDecryptor(k, _crypto.IV);
			using (MemoryStream ms = new MemoryStream())
			{
				using (CryptoStream cs = new CryptoStream(ms, t, CryptoStreamMode.Write))
					cs.Write(data.Bytes, 0, data.Bytes.Length);
				return new Data(ms.ToArray());
			}
		}
	}

	/// <summary>Bytes to be encrypted or decrypted; text is kept as UTF-8.</summary>
	public class Data
	{
		public Data(string text)
		{
			Bytes = Encoding.UTF8.GetBytes(text);
		}

		public Data(byte[] bytes)
		{
			Bytes = bytes;
		}

		public byte[] Bytes { get; private set; }

		public override string ToString()
		{
			return Encoding.UTF8.GetString(Bytes);
		}
	}
}
