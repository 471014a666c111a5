using System;
using System.IO;
using MCUInterface;
using Dalnezo;

namespace MCUInterface
{
	/// <summary>
	/// This class builds on the XMLDataInterface to provide an object that can be used to communicate to a register pin controller and adds access to
	/// setting specific pins. The pin names and options are all stored in an XML configuration file  which is referenced to retrieve
	/// the register indexes and data masks necessary to set a particular named pin.
	/// </summary>
	public class DUTBasePin
	{
		//a register holder object that also allows getting register values from the name of a register
		protected RegisterMap _map;

		//true while the dut is connected
		protected bool _connected;

		//the MCU serial number
		protected string _serialNumber;

		//the MCU interface object
		protected ILowLevelControllerPin _dut;

		//the slave address of the chip
		protected int _slaveAddress;

		//the interface object that gets data from an XML configuration file
		protected XMLDataInterface _data;

		//the settings for the chip that is currently in use; this can be set after the DUT has successfully opened
		protected HashedArrayList _settings;

		/// <summary>
		/// This creates a new DUTBasePin object. The data is set up from streams instead of from files.
		/// </summary>
		/// <param name="registerMapStream">Stream containing thethe register map XML data</param>
		/// <param name="configXMLStream">Stream containing the configuration XML data</param>
		protected DUTBasePin(Stream registerMapStream, Stream configXMLStream)
		{
			_connected=false;
			try
			{
				_map=new RegisterMap(registerMapStream,true);
				_data=new XMLDataInterface();
				_data.LoadXMLDataFromStream(configXMLStream);
			}
			catch (Exception e)
			{
				DUTException ex=new DUTException("The in-memory register map cannot be initialized for pin control. "+e.Message);
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// Sets up an DUTBasePin object using an already generated register map and XML configuration file.
		/// </summary>
		/// <param name="registerMapTextFile">the text file containing the register map</param>
		/// <param name="configXMLFile">the configuration XML file</param>
		protected DUTBasePin(string registerMapTextFile, string configXMLFile) 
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
				DUTException ex=new DUTException("The in-memory register map cannot be initialized for pin control. "+e.Message);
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
		/// This is called immediately after the MCU is opened.  The type of PMIC and the slave address of the PMIC is specified here.
		/// </summary>
		/// <param name="connected">set to true if the PMIC is connected; false while running in simulation mode</param>
		/// <param name="chipType">the PMIC part number with the revision letter removed.</param>
		/// <param name="mcuIdentifier">the serial number of the attached MCU</param>
		/// <param name="slaveAddress">the slave address of the PMIC chip type</param>
		protected void Open(bool connected,string chipType,string mcuIdentifier,int slaveAddress) 
		{
			_connected=connected;
			_serialNumber=mcuIdentifier;
			_slaveAddress=slaveAddress;
			// The pin table comes from GetPinOut rather than GetRegisterMap; a null result means
			// the chip type has no pin-out in the configuration.
			_settings=_data.GetPinOut(chipType);
			if (_settings==null) 
			{
				DUTException ex=new DUTException("The selected chip type is not valid. attempted chip type ="+chipType);
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// True indicates that the chip is being controlled by a MCU; false indicates siumlation mode.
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
		/// This is the MCU serial number.
		/// </summary>
		public string SerialNumber 
		{
			get 
			{
				return _serialNumber;
			}
		}

		/// <summary>
		/// This is the number of pins available for the current device type.
		/// </summary>
		public int PinDescriptionCount 
		{
			get 
			{
				return _settings.Count;
			}
		}

		/// <summary>
		/// Tests to see if the requested pin name is valid.
		/// </summary>
		/// <param name="name">The case insensitive pin name; this should be a pin specified in the device's XML configuration file.</param>
		/// <returns>True if the requested pin name is valid; false otherwise.</returns>
		public bool ContainsPin(string name) 
		{
			// This throws if name is null, and throws before Open because _settings is unset until
			// then.
			return _settings.ContainsKey(name.ToLower());
		}
		/// <summary>
		/// This gets the pin description object that contains information about a pin required to operate a selection of pins.
		/// The names of the pins can be used to specifically set a pin; for example the GPDO1 pin can be set using SystemSetup.Pins["GPDO1"].
		/// For detailed information about each setting refer to the register definition file for the device.
		/// </summary>
		/// <param name="name">The name of the pin description as saved in the XML configuration file; the names are case insensitive.</param>
		/// <returns>The object referenced by the pinDescriptionName string.</returns>
		public ChipConfiguration.pinDescriptionType GetPinDescription(string name) 
		{
			if (name==null) 
			{
				DUTException ex=new DUTException("The requested pin description name is null.");
				ex.Log();
				throw ex;
			}
			if (_settings.ContainsKey(name.ToLower()))
				return (ChipConfiguration.pinDescriptionType)_settings.GetValueByKey(name.ToLower());
			else 
			{
				DUTException ex=new DUTException("The requested pin description is invalid for this device. attempted pin = "+name);
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// This gets the pin description object that contains information about a pin required to operate a selection of pins.
		/// The object is pulled by index instead of by name.
		/// </summary>
		/// <param name="index">The index into the array of pin descriptions for the current device type.</param>
		/// <returns>The requested pin description object.</returns>
		public ChipConfiguration.pinDescriptionType GetPinDescription(int index) 
		{
			if (index>-1 && index<PinDescriptionCount) 
				return (ChipConfiguration.pinDescriptionType)_settings.GetValueByIndex(index);
			else 
			{
				DUTException ex=new DUTException("The requested pin description index is out of range.");
				ex.Log();
				throw ex;
			}
		}

		/// <summary>
		/// This reads from the device if it is connected and returns the register value.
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
					// The pin controller is opened with only the serial number; the register
					// address goes into each ReadReg and WriteReg call instead of being set
					// separately.
					_dut.Open(_serialNumber);
					_map.SetRegister(address,_dut.ReadReg(address));
				}
				return _map.GetRegister(address);
			}
			catch (Exception e) 
			{
				DUTException ex=new DUTException("WriteRegister: Cannot access the register at " + address.ToString() + " "+e.Message);
				ex.Log();
				throw ex;
			}
			finally
			{
				// Close depends on the current value of Connected, the same as in the write path.
				if (Connected) _dut.Close();
			}
		}

		/// <summary>
		/// This writes to the PMIC device if it is connected to a USB controller of the same type that this DUTBasePin object can access.
		/// The in memory register map will also get updated.  If the device is not connected, only the in memory register map
		/// will be updated.
		/// </summary>
		/// <param name="address">The register address to look up the data for.</param>
		/// <param name="data">The register value to be written.</param>
		public void WriteRegister(byte address, byte data) 
		{
			try 
			{
				//save the write value in the map
				_map.SetRegister(address,data);
				//if connected write the data to the device
				if (Connected)
				{
					_dut.Open(_serialNumber);
					_dut.WriteReg(address, data);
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
		/// This is used by external code to write the name of a setting to one of the pins. The name of the pin to be written and the
		/// setting value are the parameters. The name of the register, and the lsb offset and bit-size of a setting, are determined
		/// from the XML configuration file.
		/// If already connected, this method will write the pin value to the pin controller register.
		/// </summary>
		/// <param name="pinName">The name of the pin to be written.</param>
		/// <param name="pinValue">A name that should match the description name of the pin option. Refer to the chip datasheets for more information.</param>
		public void SetPin(string pinName, string pinValue) 
		{
			// The pin name is lowercased to match the lower-case keys. A null pinName or pinValue
			// throws a NullReferenceException instead of a DUTException.
			pinName=pinName.ToLower();
			if (!_settings.ContainsKey(pinName)) 
			{
				DUTException ex=new DUTException("SetPin: The pin name is not valid. attempted pin = "+pinName);
				ex.Log();
				throw ex;				
			}

			ChipConfiguration.pinDescriptionType myPinDes=GetPinDescription(pinName);
			bool found=false;
			int i;
			//compare all the pin options; find the matching one
			for (i=0;i<myPinDes.pinOptionCount;i++)
			{
				// Option names are compared case-insensitively; if several options share a name,
				// the first one wins.
				found=myPinDes.GetpinOptionAt(i).name.Value.ToLower()==pinValue.ToLower();
				if (found) break;    			
			}
			// The loop leaves i on the matching option, because the loop breaks as soon as it
			// finds it.
			if (found) SetPin(pinName,(byte)myPinDes.GetpinOptionAt(i).value2.Value);
			else 
			{
				DUTException ex=new DUTException("SetPin: The pin option is not valid for this pin-out. Cannot set the pin value. attempted pin option = "+pinValue);
				ex.Log();
				throw ex;				
			}
		}

		/// <summary>
		/// This is used by external code to write the value of a setting to one of the pins. The name of the pin to be written and the
		/// setting value are the parameters. The name of the register, and the lsb offset and bit-size of a setting, are determined
		/// from the XML configuration file.
		/// If already connected, this method will write the pin value to the pin controller register.
		/// </summary>
		/// <param name="pinName">The name of the pin to be written.</param>
		/// <param name="pinValue">The value to be written to the pin controller.  Refer to the chip's datasheets for more information.</param>
		public void SetPin(string pinName, byte pinValue) 
		{
			pinName=pinName.ToLower();
			if (!_settings.ContainsKey(pinName)) 
			{
				DUTException ex=new DUTException("SetPin: The pin name is not valid. attempted pin = "+pinName);
				ex.Log();
				throw ex;				
			}
			ChipConfiguration.pinDescriptionType myPinDes=GetPinDescription(pinName);
			//read and modify the register
			byte oldData = ReadRegister((byte)myPinDes.address.Value);
			byte mask = (byte)myPinDes.mask.Value;
			byte newData = (byte)(oldData & ~mask);
			// pinValue is shifted into place but not masked. A value wider than the field can
			// carry into neighboring bits or past bit 7, which the byte cast then truncates.
			byte combinedByte = (byte)(newData + (pinValue<<myPinDes.startBit.Value));
			WriteRegister((byte)myPinDes.address.Value, combinedByte);
		}

		/// <summary>
		/// This gets the value of a pin at the time the method is called.
		/// </summary>
		/// <param name="pinName">The name of the pin to be read.</param>
		/// <returns>The pin value at the current time.</returns>
		public byte GetPin(string pinName)
		{
			pinName=pinName.ToLower();
			if (!_settings.ContainsKey(pinName)) 
			{
				DUTException ex=new DUTException("GetPin: The pin name is not valid. attempted pin = "+pinName);
				ex.Log();
				throw ex;				
			}
			ChipConfiguration.pinDescriptionType myPinDes=GetPinDescription(pinName);
			//read, mask and shift the register
			byte oldData = ReadRegister((byte)myPinDes.address.Value);
			byte mask = (byte)myPinDes.mask.Value;
			// The field is masked and then shifted down to bit 0. For example, register 0x5C with
			// mask 0x0C and startBit 2 gives 3.
			return (byte)((oldData & mask)>>myPinDes.startBit.Value);
		}

		/// <summary>
		/// This gets the value of a pin option selected for the specified pin at the time the method is called.
		/// </summary>
		/// <param name="pinName">The name of the pin to be read.</param>
		/// <returns>The pin option selected at the current time.</returns>
		public string GetPinAsString(string pinName)
		{
			pinName=pinName.ToLower();
			if (!_settings.ContainsKey(pinName)) 
			{
				DUTException ex=new DUTException("GetPinAsString: The pin name is not valid. attempted pin = "+pinName);
				ex.Log();
				throw ex;				
			}
			// GetPin reads the hardware when connected, so this returns the option that is live on
			// the chip.
			int currentIndex=GetPin(pinName);
			ChipConfiguration.pinDescriptionType myPinDes=GetPinDescription(pinName);
			for (int i=0;i<myPinDes.pinOptionCount;i++) 
				if (myPinDes.GetpinOptionAt(i).value2.Value==currentIndex) 
					return myPinDes.GetpinOptionAt(i).name.Value;
			// An empty string means the current value matches no configured option.
			return "";
		}

		/// <summary>
		/// This writes the in memory register map to a register map text file. The hardware is not accessed.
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
		
	}
}
