/*
 * Loads a chip configuration document and serves per-chip lookups from it. One of the three Load
 * methods must run first, because the lookups read the parsed configuration it stores. The plain
 * loader parses the stream text directly. The other two read all bytes through Bytes, decrypt them
 * with TripleDES using the fixed key, and then parse the result. GetRegisterMap and GetPinOut find
 * the chip's group, then append the entries of the "common" group into an ordered HashedArrayList
 * keyed by lowercased name.
 */
using System;
using System.Collections;
using System.IO;
using System.Security.Cryptography;
using Dalnezo.Xml;
using ChipConfiguration;
using EncryptionClassLibrary.Encryption;

namespace MCUInterface
{
	public class XMLDataInterface
	{
		/// <summary>
		/// Replaced by every Load call; the Get methods dereference it with no null check, so
		/// calling them before any load fails.
		/// </summary>
		private chipConfigType _config;
		const string ENCRYPTION_KEY = @"ENCRYPTION_KEY_PLACEHOLDER";
		/// <summary>
		/// Compared against lowercased group chip names; that group's entries are appended after
		/// the requested chip's entries.
		/// </summary>
		const string COMMON_STRING = "common";
		public XMLDataInterface()
		{
		}

		public void LoadUnencryptedXMLDataFromStream(System.IO.Stream fileStream)
		{

			// Closing the reader also closes the caller's stream.
			StreamReader reader = new StreamReader(fileStream);
			string xmlString = reader.ReadToEnd();
			reader.Close();
			ChipConfigurationDoc doc = new ChipConfigurationDoc();
			_config = new chipConfigType(doc.LoadFromString(xmlString));
		}

		public void LoadXMLDataFromStream(System.IO.Stream fileStream)
		{
			// Decrypts the whole stream content as one block; Bytes.open closes the stream after
			// reading it.
			Symmetric crypto = new Symmetric(Symmetric.Provider.TripleDES, true);
			Data encryptionKey = new Data(ENCRYPTION_KEY);
			Bytes myByteClass = new Bytes();
			myByteClass.open(fileStream);
			Data data = new Data(myByteClass.bytes);
			Data decryptedData = crypto.Decrypt(data, encryptionKey);
			string xmlString = decryptedData.ToString();
			ChipConfigurationDoc doc = new ChipConfigurationDoc();
			_config = new chipConfigType(doc.LoadFromString(xmlString));
		}

		public void LoadXMLDataFromFile(string fileName)
		{
			// Same pipeline as the stream version, but reads the bytes from a file path.
			Symmetric crypto = new Symmetric(Symmetric.Provider.TripleDES, true);
			Data encryptionKey = new Data(ENCRYPTION_KEY);
			Bytes myByteClass = new Bytes();
			myByteClass.open(fileName);
			Data data = new Data(myByteClass.bytes);
			Data decryptedData = crypto.Decrypt(data, encryptionKey);
			string xmlString = decryptedData.ToString();
			ChipConfigurationDoc doc = new ChipConfigurationDoc();
			_config = new chipConfigType(doc.LoadFromString(xmlString));
		}

		/// <summary>
		/// Returns null unless the loop exits on a group whose chip name matches case-insensitively
		/// and which has a register map. Hidden settings are skipped. A setting whose lowercased
		/// name repeats one already added makes Add throw. Example: chip settings Gain and hidden
		/// Mode, plus common Reset, give the keys "gain" and "reset" in that order.
		/// </summary>
		public HashedArrayList GetRegisterMap(string chipType)
		{
			HashedArrayList alist = new HashedArrayList();
			bool foundIt = false;
			for(int i = 0; i < _config.groupCount; i++)
			{
				// foundIt is recomputed for each group, so a match without a register map is
				// overwritten by later groups.
				foundIt = _config.GetgroupAt(i).chip.ToString().ToLower() == chipType.ToLower();
				if(foundIt && _config.GetgroupAt(i).HasregMap())
				{

					regMapType regMap = _config.GetgroupAt(i).regMap;

					for(int j = 0; j < regMap.settingCount; ++j)
						if(!regMap.GetsettingAt(j).hidden.Value)
							alist.Add(regMap.GetsettingAt(j).name.Value.ToLower(), regMap.GetsettingAt(j));
					break;
				}
			}
			//Now loop thru the common chip stuff and append the necessary data...
			if(foundIt)
			{
				for(int i = 0; i < _config.groupCount; i++)
				{
					if(_config.GetgroupAt(i).chip.ToString().ToLower() == COMMON_STRING && _config.GetgroupAt(i).HasregMap())
					{
						regMapType regMap = _config.GetgroupAt(i).regMap;
						for(int j = 0; j < regMap.settingCount; ++j)
							if(!regMap.GetsettingAt(j).hidden.Value)
								alist.Add(regMap.GetsettingAt(j).name.Value.ToLower(), regMap.GetsettingAt(j));
						break;
					}
				}
				return alist;
			}
			else
				return null;

		}

		/// <summary>
		/// Same lookup as GetRegisterMap but over pin descriptions, and with no hidden filter.
		/// </summary>
		public HashedArrayList GetPinOut(string chipType)
		{
			HashedArrayList alist = new HashedArrayList();
			bool foundIt = false;
			for(int i = 0; i < _config.groupCount; i++)
			{
				foundIt = _config.GetgroupAt(i).chip.ToString().ToLower() == chipType.ToLower();
				if(foundIt && _config.GetgroupAt(i).HaspinOut())
				{
					pinOutType pinOut = _config.GetgroupAt(i).pinOut;
					for(int j = 0; j < pinOut.pinDescriptionCount; ++j)
						alist.Add(pinOut.GetpinDescriptionAt(j).name.Value.ToLower(), pinOut.GetpinDescriptionAt(j));
					break;
				}
			}
			//Now loop thru the common chip stuff and append the necessary data...
			if(foundIt)
			{
				for(int i = 0; i < _config.groupCount; i++)
				{
					if(_config.GetgroupAt(i).chip.ToString().ToLower() == COMMON_STRING && _config.GetgroupAt(i).HaspinOut())
					{
						pinOutType pinOut = _config.GetgroupAt(i).pinOut;
						for(int j = 0; j < pinOut.pinDescriptionCount; ++j)
							alist.Add(pinOut.GetpinDescriptionAt(j).name.Value.ToLower(), pinOut.GetpinDescriptionAt(j));
						break;
					}
				}
				return alist;

			}
			else
				return null;
		}

	}

	/// <summary>
	/// Along the lines of a HashTable, but it retains ordering
	/// and allows you to search via index or key. 
	/// </summary>
	public class HashedArrayList
	{
		/// <summary>
		/// Maps each key to its value for lookup by key.
		/// </summary>
		private Hashtable _hashed;
		/// <summary>
		/// Holds the keys in insertion order, so an index resolves to a key and then to its value.
		/// </summary>
		private ArrayList _indexed;
		public HashedArrayList()
		{
			_hashed = new Hashtable();
			_indexed = new ArrayList();
		}
		public void Add(object key, object val)
		{
			// Hashtable.Add throws on a duplicate key before the list is touched, so both
			// collections stay in step.
			_hashed.Add(key,val);
			_indexed.Add(key);
		}
		public int Count
		{
			get { return _indexed.Count; }
		}
		public object GetKeybyIndex(int index)
		{
			return _indexed[index];
		}
		public object GetValueByKey(object key)
		{
			return _hashed[key];
		}
		public object GetValueByIndex(int index)
		{
			return _hashed[_indexed[index]];
		}
		public bool ContainsKey(object key)
		{
			return _hashed.ContainsKey(key);
		}
	}
	/// <summary>
	/// Holds a byte array that can be read from or written to a file.
	/// </summary>
	[Serializable()]
	public class Bytes
	{
		private byte[] m_bytes;

		public Bytes()
		{
		}
		public byte[] bytes 
		{
			get {return m_bytes;}
			set {m_bytes = value;}
		}

		public void open(string pathname)
		{
			FileStream objfilestream = null;
			try 
			{
				objfilestream=new FileStream(pathname, FileMode.Open);
				// The buffer is sized to the whole file, which is read with one Read call of that
				// length.
				m_bytes = new byte[objfilestream.Length];
				objfilestream.Read(m_bytes, 0, (int)objfilestream.Length);
			}
			finally
			{
				if(objfilestream != null)
					objfilestream.Close();
			}
		}
		
		public void open(System.IO.Stream fs)
		{
			try 
			{
				// The stream must report its Length; it is closed in the finally block even when
				// reading fails.
				m_bytes = new byte[fs.Length];
				fs.Read(m_bytes, 0, (int)fs.Length);
			}
			finally
			{
				if(fs != null)
					fs.Close();
			}
		}

		//Write the byte array to disk..
		public void save(string pathname)
		{
			FileStream objfilestream = null;
			try 
			{
				// FileMode.Create overwrites any existing file at the path.
				objfilestream=new FileStream(pathname, FileMode.Create);
				objfilestream.Write(m_bytes, 0, m_bytes.Length);
			}
			finally
			{
				if(objfilestream != null)
					objfilestream.Close();
			}
		}
		
	}
}
