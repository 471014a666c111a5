using System;
using System.IO;
using System.Collections;

namespace MCUInterface
{
	/// <summary>
	/// This is a register map.
	/// </summary>
	public class RegisterMap
	{
		/// <summary>
		/// Exactly one of _data or _map is used, depending on _allowUniqueAddresses. _addresses
		/// keeps the insertion order in both modes.
		/// </summary>
		private ArrayList _data;
		private Hashtable _map;
		private ArrayList _addresses;
		private bool _allowUniqueAddresses;

		/// <summary>
		/// This constructor creates neither _map nor _data is not used for unique mode, so
		/// AddRegister with duplicates-allowed uses _data.
		/// </summary>
		public RegisterMap()
		{
			_data = new ArrayList();
			_addresses = new ArrayList();
			_allowUniqueAddresses = false;
		}

		/// <summary>
		/// Sets up the register map.
		/// </summary>
		/// <param name="allowUniqueAddresses">
		/// If this is true, then no address can be encountered more than once. In this case, 
		/// the reference designators will be arranged in a hashtable. If this is false,
		/// then the addresses can be encountered more than once such as in a register map text file.
		/// </param>
		public RegisterMap(bool allowUniqueAddresses) 
		{
			// Only the store for the chosen mode is created, so the other field stays null.
			_addresses = new ArrayList();
			_allowUniqueAddresses = allowUniqueAddresses;

			if (_allowUniqueAddresses)
				_map = new Hashtable();
			else
				_data = new ArrayList();
		}

		/// <summary>
		/// Create a register map.
		/// </summary>
		/// <param name="registerMapConfigFile">The register map file.</param>
		/// <param name="allowUniqueAddresses">
		/// If this is true, then no address can be encountered more than once. In this case, 
		/// the reference designators will be arranged in a hashtable. If this is false,
		/// then the addresses can be encountered more than once such as in a register map text file.
		/// </param>
		public RegisterMap(string registerMapConfigFile, bool allowUniqueAddresses) : this(allowUniqueAddresses)
		{
			// The file is always parsed into a duplicates-allowed map first. Re-adding its entries
			// then enforces uniqueness when requested, and a repeated address throws.
			RegisterMap regMap = DUTBase.GenericReadRegisterMapTextFile(registerMapConfigFile);

			for (int i=0; i<regMap.Count; i++) 
			{
				byte address = regMap.Address(i);
				AddRegister(address, regMap.Register(i));
			}
		}

		/// <summary>
		/// Create a register map.
		/// </summary>
		/// <param name="registerMapFileStream">The stream to the register map file in story in the resource database.</param>
		/// <param name="allowUniqueAddresses">
		/// If this is true, then no address can be encountered more than once. In this case, 
		/// the reference designators will be arranged in a hashtable. If this is false,
		/// then the addresses can be encountered more than once such as in a register map text file.
		/// </param>
		public RegisterMap(System.IO.Stream registerMapFileStream, bool allowUniqueAddresses) : this(allowUniqueAddresses)
		{
			RegisterMap regMap = DUTBase.GenericReadRegisterMapTextFile(new StreamReader(registerMapFileStream));

			for (int i=0; i<regMap.Count; i++) 
			{
				byte address = regMap.Address(i);
				AddRegister(address, regMap.Register(i));
			}
		}

		/// <summary>
		/// Add a register to the map.
		/// </summary>
		/// <param name="address">The reference designator.</param>
		/// <param name="data">The 8-bit data of the register.</param>
		public void AddRegister(byte address, byte data)
		{
			if (_allowUniqueAddresses)
			{
				// The key is a boxed byte, so lookups must also use byte addresses. An int key
				// with the same value does not match.
				if (_map.Contains(address))
					throw new ArgumentOutOfRangeException("RegisterMap.AddRegister: this address already exists in the map. attempted address = " + address);

				_map.Add(address,data);
				_addresses.Add(address);
			} 
			else 
			{
				_data.Add(data);
				_addresses.Add(address);
			}
		}

		/// <summary>
		/// Get the data for a register with the given address.
		/// </summary>
		/// <param name="address">The reference designator.</param>
		public byte GetRegister(byte address)
		{
			if (_allowUniqueAddresses)
			{
				if (_map.Contains(address))
					return ((byte)_map[address]);
				throw new ArgumentOutOfRangeException("RegisterMap.GetRegister: that address does not exist in the register map. attemped address = " + address);
			} else
				throw new ArgumentException("RegisterMap.GetRegister: cannot access a register using the address when the set of addresses is not unique.");
		}

		/// <summary>
		/// Set the data for a register with the given address.
		/// </summary>
		/// <param name="address">The reference designator.</param>
		/// <param name="data">The data.</param>
		public void SetRegister(byte address, byte data)
		{
			if (_allowUniqueAddresses)
				if (_map.Contains(address))
					_map[address] = data;
				else
					throw new ArgumentOutOfRangeException("RegisterMap.SetRegister: that address does not exist in the register map. attemped address = " + address);
			else
				throw new ArgumentException("RegisterMap.SetRegister: cannot access a register using the address when the set of addresses is not unique.");
		}

		/// <summary>
		/// Provides the i-th address within the register map.
		/// </summary>
		/// <param name="index">The register number.</param>
		/// <returns>The address.</returns>
		public byte Address(int index)
		{
			if (index < 0 || index >= Count)
				throw new ArgumentOutOfRangeException ("index","Address: the index is out of range. index = " + index + " count = " + Count);

			return ((byte)_addresses[index]);
		}

		/// <summary>
		/// Provides the i-th data value within the register map.
		/// </summary>
		/// <param name="index">The register number.</param>
		/// <returns>The data.</returns>
		public byte Register(int index)
		{
			if (index < 0 || index >= Count)
				throw new ArgumentOutOfRangeException ("index","Register: the index is out of range. index = " + index + " count = " + Count);

			if (_allowUniqueAddresses)
				return ((byte)_map[_addresses[index]]);

			return ((byte)_data[index]);
		}

		/// <summary>
		/// Number of registers in the map.
		/// </summary>
		public int Count 
		{
			get { return _addresses.Count; }
		}

		/// <summary>
		/// Create a copy of this object.
		/// </summary>
		/// <returns>A copy of the current object.</returns>
		public RegisterMap Clone() 
		{
			// The copy is built with the same mode, so the matching store already exists. Boxed
			// bytes are immutable, so the copy shares no mutable state with the original.
			RegisterMap regMap = new RegisterMap(_allowUniqueAddresses);

			if (regMap._allowUniqueAddresses) 
			{
				for (int i=0; i<Count; i++) 
				{
					regMap._map.Add(_addresses[i],_map[_addresses[i]]);
					regMap._addresses.Add(_addresses[i]);
				}
			} 
			else 
			{
				for (int i=0; i<Count; i++) 
				{
					regMap._addresses.Add(_addresses[i]);
					regMap._data.Add(_data[i]);
				}
			}

			return regMap;
		}

		/// <summary>
		/// Write a register map to a file.
		/// </summary>
		/// <param name="registerMapTextFile">The text file of the register map.</param>
		public virtual void WriteRegisterMapTextFile(string registerMapTextFile)
		{
			if (registerMapTextFile == null)
				throw new ArgumentException("WriteRegisterMapTextFile: The register map text file string is null.");

			StreamWriter textFile = null;

			try 
			{
				// All lines are formatted before the file is opened, so a bad index fails without
				// truncating an existing file.
				string[] lines = new string[Count];

				for (int i=0; i<lines.Length; i++)
					lines[i] = (Address(i)).ToString().PadLeft(3, ' ') + "," 
						+ Register(i).ToString("X").PadLeft(2, ' ') + "h";

				textFile = new StreamWriter(registerMapTextFile);
				
				// The first line is a comment holding a timestamp.
				textFile.WriteLine("# Date: " + System.DateTime.Now.ToLongDateString()
					+ " " + System.DateTime.Now.ToShortTimeString());

				for (int i=0; i<lines.Length; i++)
					textFile.WriteLine(lines[i]);
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				if (textFile != null)
					textFile.Close();
			}
		}

	}
}
