using System;
using System.IO;
using System.Collections;
using MCUInterface;
using Dalnezo;

namespace MCUInterface 
{
	/// <summary>
	/// DUTBase builds on the XMLDataInterface to provide an object that can be used to program a PMIC (Power Management IC)
	/// using a low level controller object that is needed here to write bytes to and read bytes from a PMIC.
	/// </summary>
	public abstract class DUTBase 
	{
		//defines a status message event for receiving status messages
		public delegate void SendStatusMessageEventHandler(string message);
		/// <summary>
		/// Guarded by lock(this) in the add and remove accessors so that subscribing from several
		/// threads does not lose a handler.
		/// </summary>
		private SendStatusMessageEventHandler _sendStatusMessage;
		public event SendStatusMessageEventHandler SendStatusMessage
		{
			add{lock(this){_sendStatusMessage+=value;}}
			remove{lock(this){_sendStatusMessage-=value;}}
		}
		protected void RaiseSendStatusMessageEvent(string message)
		{
			// The null check covers the case where no handler has subscribed; raising an event
			// with no subscribers would otherwise throw.
			if (_sendStatusMessage!=null) 
				_sendStatusMessage(message);
		}
		//a register holder object that also allows getting register values from the name of a register
		protected RegisterMap _map;

		//true while the dut is connected
		protected bool _connected;

		//the MCU serial number or unique identifier
		protected string _serialNumber;

		//the MCU interface object
		protected ILowLevelController _dut;

		//the slave address of the PMIC
		protected int _slaveAddress;

		//the interface object that gets data from an XML configuration file
		protected XMLDataInterface _data;

		//the settings for the PMIC that is currently in use; this can be set after the DUT has successfully opened
		protected HashedArrayList _settings;

		/// <summary>
		/// Writes a setting using a decimal value.
		/// </summary>
		/// <param name="settingName">The name of the setting to be written</param>
		/// <param name="settingValue">The decimal value of the setting</param>
		protected abstract void WriteSettingDecimalFormat(string settingName, decimal settingValue);

		/// <summary>
		/// Reads a setting as a decimal value.
		/// </summary>
		/// <param name="settingName">The name of the setting to be read</param>
		/// <returns>The decimal value of the setting</returns>
		protected abstract decimal ReadSettingDecimalFormat(string settingName);
		
		/// <summary>
		/// This creates a new DUTBase object. The data is set up from streams instead of from files.
		/// </summary>
		/// <param name="registerMapStream">Stream containing thethe register map XML data</param>
		/// <param name="configXMLStream">Stream containing the configuration XML data</param>
		protected DUTBase(Stream registerMapStream, Stream configXMLStream)
		{
			// The object starts in simulation mode; only Open can set it to connected.
			_connected=false;
			try
			{
				_map=new RegisterMap(registerMapStream,true);
				_data=new XMLDataInterface();
				_data.LoadXMLDataFromStream(configXMLStream);
			}
			catch (Exception e)
			{
				// Any failure while loading the map or the configuration is logged and rethrown as
				// a DUTException, so callers only need to handle one exception type.
				DUTException ex=new DUTException("The in-memory register map cannot be initialized. "+e.Message);
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// Sets up an DUTBase object using an already generated register map and XML configuration file.
		/// </summary>
		/// <param name="registerMapTextFile">the text file containing the register map</param>
		/// <param name="configXMLFile">the configuration XML file</param>
		protected DUTBase(string registerMapTextFile, string configXMLFile) 
		{
			_connected=false;
			try
			{
				_map=new RegisterMap(registerMapTextFile,true);
				_data=new XMLDataInterface();
				_data.LoadXMLDataFromFile(configXMLFile);
			}
			catch (Exception e)
			{
				DUTException ex=new DUTException("The in-memory register map cannot be initialized. "+e.Message);
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// Writes a message to the status log file.  Each message will be timestamped.
		/// </summary>
		/// <param name="message">The text to write to the log file</param>
		protected void LogStatus(string message) 
		{
			StatusLogFile.WriteLine(message);
		}

		/// <summary>
		/// This is called immediately after the MCU is opened.  The type of PMIC is specified here and the settings
		/// for that chip type are loaded from the XML configuration.
		/// </summary>
		/// <param name="connected">set to true if the PMIC is connected; false while running in simulation mode</param>
		/// <param name="chipType">the PMIC part number with the revision letter and package code removed</param>
		/// <param name="mcuIdentifier">the serial number or unique identifier of the attached MCU</param>
		/// <param name="slaveAddress">the slave address of the PMIC chip type</param>
		protected void Open(bool connected,string chipType,string mcuIdentifier,int slaveAddress) 
		{
			_connected=connected;
			_serialNumber=mcuIdentifier;
			_slaveAddress=slaveAddress;
			// GetRegisterMap returns null for an unknown chip type; that null is turned into a
			// logged exception here rather than failing later on _settings.
			_settings=_data.GetRegisterMap(chipType);
			if (_settings==null) 
			{
				DUTException ex=new DUTException("The selected chip type is not valid. attempted chip type ="+chipType);
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// This is called immediately after the MCU is connected.  The type of PMIC is specified here and a file containing
		/// data to enter into the in-memory register map is used to set the data.
		/// </summary>
		/// <param name="connected">set to true if the PMIC is connected; false while running in simulation mode</param>
		/// <param name="chipType">the PMIC part number with the revision letter and package code removed</param>
		/// <param name="mcuIdentifier">the serial number or unique identifier of the attached MCU</param>
		/// <param name="slaveAddress">the slave address of the PMIC chip type</param>
		/// <param name="registerMapFile">the text file containing the register map data</param>
		protected void Open(bool connected,string chipType,string mcuIdentifier,int slaveAddress,string registerMapFile) 
		{
			// The settings must be loaded before the file is applied, because ReadRegisterMapFile
			// uses Connected, which this call sets.
			Open(connected,chipType,mcuIdentifier,slaveAddress);
			ReadRegisterMapFile(registerMapFile);
		}

		/// <summary>
		/// True indicates that the PMIC is being controlled by a MCU; false indicates siumlation mode.
		/// </summary>
		public bool Connected 
		{
			get 
			{
				return _connected;
			}
			set 
			{
				_connected=value;
			}
		}

		/// <summary>
		/// This is the MCU serial number or unique identifier.
		/// </summary>
		public string SerialNumber 
		{
			get 
			{
				return _serialNumber;
			}
		}

		/// <summary>
		/// This is the number of settings available for the current PMIC.
		/// </summary>
		public int SettingCount 
		{
			get 
			{
				// This throws if Open has not been called, since _settings stays null until then.
				return _settings.Count;
			}
		}

		/// <summary>
		/// This gets the setting control object that contains information about a DUT register setting.  This object is useful
		/// in obtaining the number of configurable options for a register setting or for getting an information string about 
		/// a setting.
		/// </summary>
		/// <param name="settingName">The name of the setting as saved in the XML configuration file.</param>
		/// <returns>The object referenced by the settingName string.</returns>
		public ChipConfiguration.settingType GetSettingInformation(string settingName) 
		{
			if (settingName==null) 
			{
				DUTException ex=new DUTException("The requested setting name is null.");
				ex.Log();
				throw ex;
			}
			// Setting keys are stored in lower case, so lookups are case-insensitive as long as
			// the configuration keys are lower case.
			if (_settings.ContainsKey(settingName.ToLower()))
				return (ChipConfiguration.settingType)_settings.GetValueByKey(settingName.ToLower());
			else 
			{
				DUTException ex=new DUTException("The requested setting is invalid for this device. attempted setting = "+settingName);
				ex.Log();
				throw ex;
			}

				
		}

		/// <summary>
		/// This gets the setting control object that contains information about a DUT register setting.  This object is useful
		/// in obtaining the number of configurable options for a register setting or for getting an information string about 
		/// a setting.
		/// </summary>
		/// <param name="settingIndex">The index into the array of settings for the current DUT.</param>
		/// <returns>The requested setting control object.</returns>
		public ChipConfiguration.settingType GetSettingInformation(int settingIndex) 
		{
			// Valid indexes run from 0 to SettingCount-1; with no settings loaded, every index is
			// rejected.
			if (settingIndex>-1 && settingIndex<SettingCount) 
				return (ChipConfiguration.settingType)_settings.GetValueByIndex(settingIndex);
			else 
			{
				DUTException ex=new DUTException("The requested setting index is out of range.");
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// Reads a PMIC register map file of a predefined format.  These are generated using the WriteRegisterTextFile method in this class.
		/// If connected, it will apply these register settings to the chip and read the results. If not-connected, it will just change the in-memory map.
		/// </summary>
		/// <param name="registerMapTextFile">a register map file generated using the method WriteRegisterTextFile</param>
		public void ReadRegisterMapFile(string registerMapTextFile) 
		{
			if (registerMapTextFile==null) 
			{
				DUTException ex=new DUTException("WriteRegisterMapTextFile: The register map text file string is null.");
				ex.Log();
				throw ex;
			}
			LogStatus("ReadRegisterMapFile - Putting the contents of "+registerMapTextFile+" in the current register map.");
			try 
			{	
				// The file is parsed into a separate map, so a parse error leaves _map unchanged.
				RegisterMap newMap=GenericReadRegisterMapTextFile(registerMapTextFile);
				if(Connected)
				{
					// When connected, the file values go to the chip and _map is then refreshed
					// from the chip, so _map holds what the chip reports and not just what the
					// file contained.
					WriteRAM(ref newMap);
					ReadRAM(ref _map);
				}
				else
				{
					// In simulation, only the addresses listed in the file are overwritten; any
					// other registers keep their current values.
					for(int i=0;i<newMap.Count;i++) _map.SetRegister(newMap.Address(i),newMap.Register(i));
				}
			}
			catch (Exception e) 
			{
				DUTException ex=new DUTException("ReadRegisterMapFile: Cannot complete the file reading. "+e.Message);
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// This writes the in memory register map to a text file of a predefined format that can be read back with ReadRegisterMapFile.
		/// The hardware is not accessed.
		/// </summary>
		/// <param name="registerMapTextFile">the name of the register map text file to write</param>
		virtual public void WriteRegisterMapTextFile(string registerMapTextFile) 
		{
			try 
			{	
				_map.WriteRegisterMapTextFile(registerMapTextFile);
			}
			catch (Exception e) 
			{
				DUTException ex=new DUTException("WriteRegisterMapTextFile: Cannot complete the file writing. "+e.Message);
				ex.Log();
				throw ex;
			}
		}
		
		/// <summary>
		/// This reads all the registers in the register map file.  If connected to a PMIC, the values
		/// in the map will come from the chip and update the in-memory register map.
		/// </summary>
		public void ReadAllRegisters() 
		{
			LogStatus("ReadAllRegisters - Reading all the registers in the map from the device.");
			try 
			{
				// In simulation mode this only logs; the map is left as it is.
				if (Connected) ReadRAM(ref _map);
			}
			catch (Exception e) 
			{
				DUTException ex=new DUTException("ReadAllRegisters: Cannot access all the registers. "+e.Message);
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// This writes all the registers in the register map file.  If connected to a PMIC, the values
		/// in the map will be sent to the the chip. The in memory register map is not changed.
		/// </summary>
		public void WriteAllRegisters() 
		{
			LogStatus("WriteAllRegisters - Writing all the registers in the map to the device.");
			try 
			{	
				if (Connected) WriteRAM(ref _map);
			}
			catch (Exception e) 
			{
				DUTException ex=new DUTException("WriteAllRegisters: Cannot access all the registers. "+e.Message);
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// This gets the value of a single byte that is stored in the in memory register map. Since it does not
		/// access the PMIC device this is a way to check the most recent values of a single register.
		/// </summary>
		/// <param name="address">The register address to look up the data for.</param>
		/// <returns>The current register value.</returns>
		public byte ReadInMemoryRegister(byte address)
		{
			try 
			{
				return _map.GetRegister(address);
			}
			catch (Exception e) 
			{
				DUTException ex=new DUTException("ReadInMemoryRegister: Cannot access the register. "+e.Message);
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// This reads from the PMIC device and returns the register value provided it is connected to a USB controller.
		/// The in memory register map is also updated.  If the device is not connected, the in memory register map
		/// will be returned as-is.
		/// </summary>
		/// <param name="address">The register address to look up the data for.</param>
		/// <returns>The current register value.</returns>
		public byte ReadRegister(byte address) 
		{
			try 
			{
				if (Connected)
				{
					// The controller is opened and closed around every single access, and the
					// finally block closes it even if a read fails.
					_dut.Open(_serialNumber,_slaveAddress);
					_dut.SetAddress(address);
					_map.SetRegister(address,_dut.Read());
				}
				// When disconnected, this returns the cached value without touching hardware.
				return _map.GetRegister(address);
			}
			catch (Exception e) 
			{
				DUTException ex=new DUTException("ReadRegister: Cannot access the register at " + address.ToString() + " "+e.Message);
				ex.Log();
				throw ex;
			}
			finally
			{
				// This checks Connected again instead of recording whether Open ran; changing
				// Connected in between would skip Close or close a controller that was never
				// opened.
				if (Connected) _dut.Close();
			}
		}

		/// <summary>
		/// This writes to the PMIC device if is is connected to a USB controller to communicate with the PMIC.  The in memory register map will
		/// also get updated with the value written.  If the device is not connected, the in memory register map
		/// will be updated.
		/// </summary>
		/// <param name="address">The register address to update.</param>
		/// <param name="data">The register value to be written to the in memory register map and the PMIC device.</param>

		public void WriteRegister(byte address, byte data) 
		{
			try 
			{
				//save the write value in the map
				_map.SetRegister(address,data);
				//if connected write the data to the PMIC
				if (Connected)
				{
					_dut.Open(_serialNumber,_slaveAddress);
					_dut.SetAddress(address);
					_dut.Write(data);
				}
			}
			catch (Exception e) 
			{
				DUTException ex=new DUTException("WriteRegister: Cannot access the register at " + address.ToString() + " "+e.Message);
				ex.Log();
				throw ex;
			}
			finally
			{
				if (Connected) _dut.Close();
			}
		}


		/// <summary>
		/// Read the register map data, if connected, and use that to update the specific register map passed in.
		/// </summary>
		/// <param name="map">The register map to update.</param>
		protected void ReadRAM(ref RegisterMap map) 
		{
			// The reads go into a clone, so the caller's map is replaced only after the sanity
			// checks below pass.
			RegisterMap newMap=map.Clone();
			int i;
			try 
			{
				// A single Open covers the whole sweep; the finally block closes it even when a
				// read throws partway through.
				_dut.Open(_serialNumber,_slaveAddress);
				for (i=0;i<newMap.Count;i++)
				{
					_dut.SetAddress(newMap.Address(i));
					newMap.SetRegister(newMap.Address(i),_dut.Read());
				}
			}
			catch (Exception e) 
			{
				throw e;
			}
			finally
			{
				_dut.Close();
			}
			//make sure that the reads when not running in simulation mode actually are sending back some data
			//is the values are all zeros or ones, it is most likely the PMIC is turned off
			//in that case return an error to the caller.
			int thisValue;
			// Counts registers that read all zeros (0) or all ones (255); a powered-off chip or an
			// absent bus usually returns one of these patterns for every address.
			int zeroCount=0;
			int afCount=0;
			for (int j=0;j<newMap.Count;j++)
			{
				thisValue=(int)newMap.Register(j);
				if (thisValue==0) zeroCount++;
				if (thisValue==255) afCount++;
			}
			// This rejects only a map that is uniform across every register. For example, a map of
			// 3 registers reading 0, 0, 5 passes. An empty map has Count 0, so it matches this
			// test and throws.
			if (zeroCount==newMap.Count)
					throw new CommunicationException("Error while trying to read from the RAM. All the data returned from the map is zeros. " +
						"Check that the device or the MCU is in a valid state, is connected, or has power. " + 
						"The current register map is not updated; re-read for new data.");
			if (afCount==newMap.Count)
				throw new CommunicationException("Error while trying to read from the RAM. All the data returned from the map is ones. " +
					"Check that the device or the MCU is in a valid state, is connected, or has power. " + 
					"The current register map is not updated; re-read for new data.");
			// Assigning to the ref parameter replaces the caller's map. When this is called with
			// ref _map, _map is swapped for the new instance only on success.
			map=newMap.Clone();
		}

		/// <summary>
		/// Write the register map data, if connected, to each register in the register map passed in. All the data is written because the chip
		/// may treat one of the register data fields as dependent on the status of a neighboring register.
		/// </summary>
		/// <param name="map">The update register map.</param>
		protected void WriteRAM(ref RegisterMap map) 
		{
			try 
			{
				_dut.Open(_serialNumber,_slaveAddress);
				byte address;
				byte data;
				// Every register in the map is written, in map order, even when only one has
				// changed.
				for (int i=0;i<map.Count;i++)
				{
					address=map.Address(i);
					data=map.Register(i);
					_dut.SetAddress(address);
					_dut.Write(data);
				}
			}
			catch (Exception e) 
			{  
				throw e;
			}
			finally
			{
				_dut.Close();
			}
		}

		/// <summary>
		/// Static methods do not affect the current state of an Object. This method takes a file of a predetermined format and is able to update
		/// the register map object passed in.  The data map is the only data that is modified.
		/// </summary>
		/// <param name="fileName">A text file containing register data on each line in the DECIMAL_ADDRESS,HEX_DATA format.</param>
		/// <returns>A RegisterMap object that can be used to update another DUTBase object or microcontroller.</returns>
		public static RegisterMap GenericReadRegisterMapTextFile(string fileName) 
		{
			// The file's existence is checked first so a missing file gives a clear
			// CommunicationException instead of a FileNotFoundException.
			if(!System.IO.File.Exists(fileName))
				throw new CommunicationException("ReadRegisterMapFile: Error in reading the file because the file does not exist. file name = "+fileName);

			return GenericReadRegisterMapTextFile(new StreamReader(fileName));
		}
		/// <summary>
		/// Each line looks like "DECIMAL_ADDRESS,HEXh", optionally followed by "#comment". For
		/// example, "16,3Ah # x" gives address 16 and data 0x3A. Lines with nothing before the '#'
		/// are skipped.
		/// </summary>
		public static RegisterMap GenericReadRegisterMapTextFile(StreamReader fileStream) 
		{
			StreamReader streamIn=null;
			string inputLine="";
			int lineCount=1;
			ArrayList lines=new ArrayList();
			try 
			{	
				streamIn=fileStream;
				// All lines are read into memory before parsing, so the stream is closed before
				// any format errors are reported.
				while ((inputLine=streamIn.ReadLine())!=null) 
				{	
					lines.Add(inputLine);
					lineCount++;
				}
			}
			catch (IOException e) 
			{
				// lineCount here starts at 1, so this message shows a 1-based line number; the
				// parse errors below use a 0-based lineCount.
				throw new CommunicationException("GenericReadRegisterMapTextFile: Error while reading the input file. line number = "+lineCount.ToString()+" line = "+inputLine+ " Details: "+ e.Message);
			}
			finally
			{
				// This closes the stream passed in by the caller, so the caller cannot reuse it
				// afterwards.
				if (streamIn!=null) streamIn.Close();
			}
			
			//break each line that isn't a comment line into its parts
			string[] address=null;
			string[] sLines=null;
			//put the address into its appropriate map index and put the register data into its appropriate 
			//byte in the register array
			ArrayList addressList=new ArrayList();
			ArrayList registerList=new ArrayList();			
			inputLine="";
			int hexIndex=0;
			try 
			{
				for (lineCount=0;lineCount<lines.Count;lineCount++) 
				{
					inputLine=(string)lines[lineCount];
					//first #-delimited section has the address starting at 0
					sLines=System.Text.RegularExpressions.Regex.Split(inputLine,"#");
					//the second section has the register data in ASCII with 1 decimal and 1 hex value
					if(sLines[0].Length>0)
					{
						address=System.Text.RegularExpressions.Regex.Split(sLines[0],",");
						if(address.Length!=2) 
						{
							throw new CommunicationException("GenericReadRegisterMapTextFile: Error while reading the file. There are not two elements on the current line. line number = "+lineCount.ToString()+" number of elements = "+address.Length.ToString()+" line = "+inputLine);
						}

						//the input file lines contain comma delimited numbers in the first part of the line
						//first, it is read as a decimal address number (0 to 255)
						addressList.Add(byte.Parse(address[0]));
						//second, it is read as the hex equivalent of the register binary number (00h to ffh)
						//it needs to be stripped of the h before parsing for proper error detection
						hexIndex = address[1].IndexOf('h');
						// The 'h' suffix is required. Text after the 'h' is ignored, and an empty
						// hex part, as in "5,h", fails with a FormatException.
						if(hexIndex>-1)
							registerList.Add(byte.Parse(address[1].Substring(0,hexIndex),System.Globalization.NumberStyles.HexNumber));
						else
							throw new CommunicationException("GenericReadRegisterMapTextFile: Error while reading the file. The hex number was not formatted correctly. line number = "+lineCount.ToString());
					}
				}
			}
			catch (ArgumentOutOfRangeException e) 
			{
				throw new CommunicationException("GenericReadRegisterMapTextFile: Error while reading the input file because one of the lines contains data that is not in hex format. line number = "+lineCount.ToString()+" line = "+inputLine+" Details: "+e.Message);
			}
			catch (FormatException e) 
			{
				throw new CommunicationException("GenericReadRegisterMapTextFile: Error while reading the input file because one of the lines is not formatted correctly. line number = "+lineCount.ToString()+" line = "+inputLine+" Details: "+e.Message);
			}
			catch (OverflowException e) 
			{
				// byte.Parse throws OverflowException for values outside 0 to 255 in either field.
				throw new CommunicationException("GenericReadRegisterMapTextFile: Error while reading the input file because one of the lines has a number that is less than zero or greater than 255. line number = "+lineCount.ToString()+" line = "+inputLine+" Details: "+e.Message);
			}
			//create the register map and return it
			RegisterMap newMap=new RegisterMap(false);
			// addressList and registerList are added in pairs, so they stay the same length and
			// are matched by index.
			for (int i=0;i<addressList.Count;i++)
				newMap.AddRegister((byte)addressList[i],(byte)registerList[i]);
			return newMap;
		}

		/// <summary>
		/// This is used by external code to read the value of a setting that is sored using this framework. The name of the setting to be read is
		/// the only parameter. The name of the register to read the setting from is determined using the names saved in the XML configuration file.
		/// </summary>
		/// <param name="settingName">The name of the setting to be read (you can use _settings.ContainsKey method to check if the key is valid before calling this)</param>
		/// <returns>The 64-bit integer value of the register; this needs to be converted into the type of variable based on the setting</returns>
		public ulong ReadSetting(string settingName) 
		{
			ulong output = 0;
			if (settingName == null) 
			{
				DUTException ex=new DUTException("ReadSetting: Cannot access the requested register because the settingName is null.");
				ex.Log();
				throw ex;				
			}
			settingName = settingName.ToLower();
			if (_settings.ContainsKey(settingName)) 
			{
				try 
				{
					int newData;
					byte oldData;
					byte mask;
					ChipConfiguration.settingType myProj=(ChipConfiguration.settingType)_settings.GetValueByKey(settingName);

					for(int i=0; i<myProj.registerCount; i++)
					{
						ChipConfiguration.registerType myReg = myProj.GetregisterAt(i);
						// Each register is read through ReadRegister, so when connected this goes
						// to the chip and also refreshes the map.
						oldData = ReadRegister((byte)myReg.addr.Value);
						mask = (byte)myReg.mask.Value;
						// The register value is masked and shifted down to bit 0, then placed at
						// the setting's lsb. For example, mask 0xF0, startBit 4, lsb 8 and
						// register 0xA5 give (0xA5&0xF0)>>4 = 0xA, which adds 0xA00.
						newData = ((int)oldData & (int)mask) >> myReg.startBit.Value;
						// The parts are combined with +, not |; this gives the right result only
						// if no two registers cover the same lsb range.
						output += (ulong)newData << myReg.lsb.Value;
					}
					return output;
				}
				catch (Exception e) 
				{
					DUTException ex=new DUTException("ReadSetting: Cannot read the setting "+settingName+" "+e.Message);
					ex.Log();
					throw ex;
				}
			}
			else 
			{
				DUTException ex=new DUTException("ReadSetting: Cannot access the requested register "+settingName);
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// This is used by external code to write the value of a setting that is saved using this framework. The name of the setting to be written and the
		/// setting value are the parameters. The name of the register, and the lsb offset and bit-size of a setting in a 16 bit field, are determined
		/// from the XML configuration file.
		/// If already connected, this methods will write values to the PMIC not just the data in the software register map.
		/// </summary>
		/// <param name="settingName">The name of the setting to be written (you can use _settings.ContainsKey method to check if the key is valid before calling this)</param>
		/// <param name="settingValue">The value to be written to the saved register for the setting; this needs to be a 64-bit number</param>
		public void WriteSetting(string settingName, ulong settingValue) 
		{
			if (settingName==null) 
			{
				DUTException ex=new DUTException("WriteSetting: Cannot access the requested register because the settingName is null.");
				ex.Log();
				throw ex;				
			}
			settingName=settingName.ToLower();
			if (_settings.ContainsKey(settingName)) 
			{
				try 
				{
					ChipConfiguration.settingType myProj=(ChipConfiguration.settingType)_settings.GetValueByKey(settingName);
					//do not allow read-only settings to be set
					if (myProj.readOnly2.BoolValue()==true)
					{
						DUTException ex=new DUTException("WriteSetting: The requested setting cannot be written because it is read-only");
						ex.Log();
						throw ex;				
					}
					// This rejects values at or above 2^numberOfBits. For example, 8 bits allows 0
					// to 255. The check is done in double, so it is approximate near 64 bits.
					if (settingValue>Math.Pow(2.0,(double)((Dalnezo.Types.SchemaLong)myProj.numberOfBits).Value)-1) 
					{
						DUTException ex=new DUTException("WriteSetting: The new setting value is too large for "+settingName);
						ex.Log();
						throw ex;				
					}
					byte oldData;
					byte mask;
					ulong newData;
					int thisValue;
					for (int i = 0; i<myProj.registerCount; i++)
					{
						ChipConfiguration.registerType myReg=myProj.GetregisterAt(i);
						oldData=ReadRegister((byte)myReg.addr.Value);
						mask=(byte)myReg.mask.Value;
						// This is the inverse of ReadSetting: it drops the bits below lsb, moves
						// the rest up to startBit, and masks them to the field.
						newData=(settingValue>>myReg.lsb.Value)<<myReg.startBit.Value & mask;
						// Bits outside the mask are kept from the current register value; adding
						// newData is the same as OR because newData has no bits outside the mask.
						thisValue=(byte)(((byte)(~mask) & oldData) + (byte)newData);
						WriteRegister((byte)myReg.addr.Value, (byte)thisValue);
					}
					if(myProj.selfClearing.BoolValue()==true)
					{
						// Self-clearing bits change after they are written, so each register is
						// read back to bring the map up to date with the chip.
						for(int i = 0; i<myProj.registerCount; i++)ReadRegister((byte)myProj.GetregisterAt(i).addr.Value);
					}
				}
				catch (Exception e) 
				{
					DUTException ex=new DUTException("WriteSetting: Cannot write the setting "+settingName+" "+e.Message);
					ex.Log();
					throw ex;
				}
			}
			else 
			{
				DUTException ex=new DUTException("WriteSetting: Cannot access the requested register "+settingName);
				ex.Log();
				throw ex;
			}
		}
	}
}
