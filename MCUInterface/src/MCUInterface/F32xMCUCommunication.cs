using System;

namespace MCUInterface
{
	/// <summary>
	/// Provides an interface for communicating with the C8051F32x-based discrete MCUs.
	/// </summary>
	public class F32xMCUCommunication
	{
		/// <summary>
		/// Packets sent to the MCU start with one of these opcode bytes, and the firmware
		/// dispatches on that byte. Renumbering any of them breaks the matching command on the
		/// controller side.
		/// </summary>
		private const byte OP_CODE_COMMUNICATE_WITH_DUT                         = 0x20;
		private const byte OP_CODE_COMMUNICATE_WITH_SLAVE_DEVICE                = 0x21;
		private const byte OP_CODE_SET_DIGITAL_BITS                             = 0x40;
		private const byte OP_CODE_CLEAR_DIGITAL_BITS                           = 0x41;
		private const byte OP_CODE_TOGGLE_DIGITAL_BITS                          = 0x42;
		private const byte OP_CODE_WRITE_DIGITAL_PORT                           = 0x43;
		private const byte OP_CODE_QUERY_DIGITAL_PORT                           = 0x44;
		private const byte OP_CODE_QUERY_ANALOG_VOLTAGE                         = 0x60;
		private const byte OP_CODE_QUERY_MICROCODE_VERSION                      = 0x80;
		private const byte OP_CODE_SET_ANALOG_MUX	                            = 0x61;

		/// <summary>
		/// Holds 255 until a successful SI_Open overwrites it. Close treats 255 and uint.MaxValue
		/// as meaning no handle.
		/// </summary>
		private uint _handle;
		private bool _opened;
		private CommunicationModeType _mode;

		/// <summary>
		/// Values are the USBXpress product-string flags, because Open and
		/// GetConnectedUSBXpressControllers pass the cast enum straight to SI_GetProductString.
		/// </summary>
		public enum ConnectedControllerStringOption 
		{
			SerialNumber	= USBXpress.SI_RETURN_SERIAL_NUMBER,
			Description		= USBXpress.SI_RETURN_DESCRIPTION,
			VendorID		= USBXpress.SI_RETURN_VID,
			ProductID		= USBXpress.SI_RETURN_PID
		}

		/// <summary>
		/// Sent as packet byte 1 of every DUT command, so these numbers must match what the
		/// firmware expects.
		/// </summary>
		public enum CommunicationModeType
		{
			SingleWire = 0, SPI=1, I2C=2
		};
        
		/// <summary>
		/// Cast to a byte and sent as the port index, so Port0 must stay 0 through Port4 = 4.
		/// </summary>
		public enum PortNumberType 
		{
			Port0=0, Port1, Port2, Port3, Port4
		};

		/// <summary>
		/// Constructor.
		/// </summary>
		public F32xMCUCommunication() 
		{
			// 255 marks no device opened yet, and Close skips SI_Close for this value.
			_handle = 255;
			_opened = false;
			_mode = CommunicationModeType.SingleWire;
		}

		#region attributes
		public uint						Handle						{ get {return _handle;} }
		public bool						Opened						{ get {return _opened;} }
		public CommunicationModeType	CommunicationWithDUTMode	{ get {return _mode;} set {_mode = value;} }
		#endregion

		#region public methods

		/// <summary>
		/// Open a connection to a USB device.
		/// </summary>
		/// <param name="mcuIdentifier">The identifier of the USB device.</param>
		/// <param name="searchOption">The device string to search for the identifier.</param>
		public void Open(string mcuIdentifier, ConnectedControllerStringOption searchOption) 
		{
			if (mcuIdentifier == null)
				throw new CommunicationException("Open: this identifier to search for is invalid.");
			if (mcuIdentifier.Length == 0)
				throw new CommunicationException("Open: this identifier to search for is invalid.");

			// After the loop, i holds the index of the first device whose string matches, and that
			// index is passed to ConfigureAndOpen.
			int i = 0;
			bool foundIt = false;

			// Find a USB device porgramatically with this string.
			string[] connectedDevices = F32xMCUCommunication.GetConnectedUSBXpressControllers(searchOption);
			
			// A null list means either no devices are present or reading one of the device strings
			// failed.
			if (connectedDevices == null)
				throw new CommunicationException("Open:  there are no connected USB devices.");
			
			// Search the connected USB devices for this MCU.
			// If there is a match, then enumerate the device.
			i = 0;
			for (;i < connectedDevices.Length; i++)
			{
				// The match is a case-insensitive substring test, so an identifier that is part of
				// several device strings opens the first one listed.
				foundIt = ( connectedDevices[i].ToLower().IndexOf(mcuIdentifier.ToLower()) > -1 );
				if (foundIt) 
				{
					break;
				}
			}
			
			if (foundIt)
				ConfigureAndOpen(i);
			else
				throw new CommunicationException("Open: the requested device is not connected to the PC. requested device = " + mcuIdentifier);

		}

		/// <summary>
		/// Tries the identifier against the serial number, then the description, then the product
		/// ID, and last the vendor ID. Only the "requested device" not-connected message moves on
		/// to the next field. Any other failure is rethrown at once.
		/// </summary>
		public void Open(string mcuIdentifier) 
		{
			try
			{
				Open(mcuIdentifier, ConnectedControllerStringOption.SerialNumber);
				return;
			}
			catch (CommunicationException ex)
			{
				// This relies on the wording of the not-connected message in the two-argument
				// Open, so changing that text breaks the fallback.
				if (ex.Message.IndexOf("requested device") < 0) throw ex;
			}

			try
			{
				Open(mcuIdentifier, ConnectedControllerStringOption.Description);
				return;
			}
			catch (CommunicationException ex)
			{
				if (ex.Message.IndexOf("requested device") < 0) throw ex;
			}

			try
			{
				Open(mcuIdentifier, ConnectedControllerStringOption.ProductID);
				return;
			}
			catch (CommunicationException ex)
			{
				if (ex.Message.IndexOf("requested device") < 0) throw ex;
			}

			// The last attempt is not wrapped, so its not-connected exception reaches the caller.
			Open(mcuIdentifier, ConnectedControllerStringOption.VendorID);
		}


		/// <summary>
		/// Open the MCU communication with the given connected device.
		/// </summary>
		/// <param name="deviceNumber">The first device number is zero.</param>
		public void Open(int deviceNumber) 
		{

			int numDevices = 0;
			
			int errorStatus = USBXpress.SI_GetNumDevices(ref numDevices);

			if (errorStatus != USBXpress.SI_SUCCESS)
				throw new CommunicationException("Open: there are no connected USB devices.");

			// deviceNumber is zero-based. With 2 devices, 0 and 1 pass and 2 is rejected. A
			// negative number passes this check, and ConfigureAndOpen then reports it when
			// converting it to an unsigned value.
			if (numDevices == 0 || numDevices <= deviceNumber)
				throw new CommunicationException("Open: this device number is invalid. Either there are no devices connected or the device number is too large.");

			ConfigureAndOpen(deviceNumber);
		}

        
		/// <summary>
		/// Returns a list of the Serial Numbers of Connected USB Devices.
		/// </summary>
		/// <returns>A list of the Serial Numbers of Connected USB Devices</returns>
		public static string[] GetConnectedUSBXpressControllers() 
		{
			return GetConnectedUSBXpressControllers(ConnectedControllerStringOption.SerialNumber);
		}
        
		public static string[] GetConnectedUSBXpressControllers(ConnectedControllerStringOption searchOption) 
		{
       	
			int numDevices = 0;

			// The status returned here is not checked. Only a zero count returns null.
			int errorStatus = USBXpress.SI_GetNumDevices(ref numDevices);

			if (numDevices == 0) // no device
				return null;

			// The same buffer is reused for every device. ConvertToString cuts at the first NUL,
			// so each string must come back NUL-terminated within 256 bytes.
			byte[] SerialNumber = new byte[USBXpress.SI_MAX_DEVICE_STRLEN];
			string[] ret=new string[numDevices];

			for (int i=0; i<numDevices; i++) 
			{
				// searchOption picks which string is read: serial number, description, VID or PID.
				errorStatus = USBXpress.SI_GetProductString(i, ref SerialNumber[0], (int)searchOption);

				if (errorStatus != USBXpress.SI_SUCCESS)
					return null;

				ret[i] = USBXpress.ConvertToString(SerialNumber);
			}

			return ret;
		}

		/// <summary>
		/// Transfer bytes to the DUT in half-duplex mode.
		/// </summary>
		/// <param name="command">The 8-bit command.</param>
		/// <param name="data">The 8-bit, additional data for the command. 
		/// The DUT just adds this value to command and then tries to figure out what to do next.</param>
		/// <param name="timeout_ms">The timeout for this command in milliseconds.</param>
		/// <returns>A byte array with the bytes read from the DUT.</returns>
		public byte[] CommunicateWithDUT(byte command, byte data, int timeout_ms)
		{
			return CommunicateWithDUT(command, data, null, timeout_ms);
		}

		/// <summary>
		/// Transfer bytes to the DUT in half-duplex mode.
		/// </summary>
		/// <param name="command">The 8-bit command.</param>
		/// <param name="data">The 8-bit, additional data for the command. 
		/// The DUT just adds this value to command and then tries to figure out what to do next.</param>
		/// <param name="optionalPacket">Additional bytes if there are any.</param>
		/// <param name="timeout_ms">The timeout for this command in milliseconds.</param>
		/// <returns>A byte array with the bytes read from the DUT.</returns>
		public byte[] CommunicateWithDUT(byte command, byte data, byte[] optionalPacket, int timeout_ms)
		{
			if (!_opened)
				throw new CommunicationException("CommunicateWithDUT: USB device is not opened.");

			byte[] packet;
            
			// The header is 4 bytes: opcode, mode, command and data. Optional bytes follow from
			// index 4.
			if (optionalPacket==null)
			{
				packet = new byte[4];
			}
			else
			{
				// Be sure that there aren't too many bytes in the data packet.
				if (optionalPacket.Length > 28) throw new CommunicationException("CommunicateWithDUT: the data length for the DUT is too large. maximum size = 28 attempted size = " + (4+optionalPacket.Length));
                
				packet = new byte[4+optionalPacket.Length];

				optionalPacket.CopyTo(packet,4);
			}
            
			packet[0] = OP_CODE_COMMUNICATE_WITH_DUT;
			packet[1] = (byte)_mode;

			packet[2] = command;
			packet[3] = data;

			StatusLogFile.WriteLine("Communicate with DUT", packet);

			// The reply is 2 bytes, and byte 0 is the status that DoATransaction checks.
			return DoATransaction(ref packet, 2, "CommunicateWithDUT", timeout_ms);
		}

		/// <summary>
		/// Transfer bytes to a slave device such as an EEPROM or an RTC.
		/// </summary>
		/// <param name="slaveAddress">The I2C slave address.</param>
		/// <param name="slaveDataPacket">The data packet to transfer to the slave device.</param>
		/// <param name="numberOfBytesToReceiveFromSlave">The number of bytes to receive from the slave device.</param>
		/// <param name="timeout_ms">The timeout for this command in milliseconds.</param>
		/// <returns>A byte array with the bytes read from the DUT.</returns>
		public byte[] CommunicateWithSlaveDevice(byte slaveAddress, 
			ref byte[] slaveDataPacket,
			byte numberOfBytesToReceiveFromSlave,
			int timeout_ms)
		{
			if (!_opened)
				throw new CommunicationException("CommunicateWithSlaveDevice: USB device is not opened.");

			byte lengthOfSlaveData = 0;

			// With no slave data, only the 4-byte header is sent, with a length byte of 0.
			byte[] packet = new byte[4];

			if (slaveDataPacket != null) 
			{
				// Be sure that there aren't too many bytes in the data packet.
				if (slaveDataPacket.Length > 28) throw new CommunicationException("CommunicateWithSlaveDevice: the data length for the DUT is too large. maximum size = 28 attempted size = " + (4+slaveDataPacket.Length));

				// The cast cannot truncate here, because the length has already been limited to
				// 28.
				lengthOfSlaveData = (byte)slaveDataPacket.Length;

				packet = new byte[4+lengthOfSlaveData];

				slaveDataPacket.CopyTo(packet,4);
			}
            
			packet[0] = OP_CODE_COMMUNICATE_WITH_SLAVE_DEVICE;
			packet[1] = slaveAddress;
            
			packet[2] = lengthOfSlaveData;
			packet[3] = numberOfBytesToReceiveFromSlave;

			StatusLogFile.WriteLine("Communicate with Slave Device", packet);

			// The reply is one status byte followed by the requested slave bytes. For example,
			// asking for 4 bytes reads 5.
			return DoATransaction(ref packet, numberOfBytesToReceiveFromSlave+1, "CommunicateWithSlaveDevice", timeout_ms);
		}


		/// <summary>
		/// Set digital IO bits to high.
		/// </summary>
		/// <param name="port0Mask">The bits to be set high on port 0.</param>
		/// <param name="port1Mask">The bits to be set high on port 1.</param>
		/// <param name="port2Mask">The bits to be set high on port 2.</param>
		/// <param name="port3Mask">The bits to be set high on port 3.</param>
		/// <param name="port4Mask">The bits to be set high on port 4.</param>
		/// <returns>The current state of the I/O ports.</returns>
		public byte[] SetDigitalBits(byte port0Mask, byte port1Mask, byte port2Mask, byte port3Mask, byte port4Mask)
		{
			if (!_opened)
				throw new CommunicationException("SetDigitalBits: USB device is not opened.");

			byte[] packet = new byte[6];

			packet[0] = OP_CODE_SET_DIGITAL_BITS;
			packet[1] = port0Mask;
			packet[2] = port1Mask;
			packet[3] = port2Mask;
			packet[4] = port3Mask;
			packet[5] = port4Mask;

			StatusLogFile.WriteLine("Set Digital Bits", packet);

			// The reply is 6 bytes: a status byte, then one state byte for each of ports 0 to 4.
			// This call uses a fixed 100 ms wait.
			return DoATransaction(ref packet, 6, "SetDigitalBits", 100);
		}

		/// <summary>
		/// Set digital IO bits to low.
		/// </summary>
		/// <param name="port0Mask">The bits to be set low on port 0.</param>
		/// <param name="port1Mask">The bits to be set low on port 1.</param>
		/// <param name="port2Mask">The bits to be set low on port 2.</param>
		/// <param name="port3Mask">The bits to be set low on port 3.</param>
		/// <param name="port4Mask">The bits to be set low on port 4.</param>
		/// <returns>The current state of the I/O ports.</returns>
		public byte[] ClearDigitalBits(byte port0Mask, byte port1Mask, byte port2Mask, byte port3Mask, byte port4Mask)
		{
			if (!_opened)
				throw new CommunicationException("ClearDigitalBits: USB device is not opened.");

			byte[] packet = new byte[6];

			packet[0] = OP_CODE_CLEAR_DIGITAL_BITS;
			packet[1] = port0Mask;
			packet[2] = port1Mask;
			packet[3] = port2Mask;
			packet[4] = port3Mask;
			packet[5] = port4Mask;

			StatusLogFile.WriteLine("Clear Digital Bits", packet);

			return DoATransaction(ref packet, 6, "ClearDigitalBits", 100);
		}

		/// <summary>
		/// Toggle digital IO bits.
		/// </summary>
		/// <param name="port0Mask">The bits to be toggled on port 0.</param>
		/// <param name="port1Mask">The bits to be toggled on port 1.</param>
		/// <param name="port2Mask">The bits to be toggled on port 2.</param>
		/// <param name="port3Mask">The bits to be toggled on port 3.</param>
		/// <param name="port4Mask">The bits to be toggled on port 4.</param>
		/// <returns>The current state of the I/O ports.</returns>
		public byte[] ToggleDigitalBits(byte port0Mask, byte port1Mask, byte port2Mask, byte port3Mask, byte port4Mask)
		{
			if (!_opened)
				throw new CommunicationException("ToggleDigitalBits: USB device is not opened.");

			byte[] packet = new byte[6];

			packet[0] = OP_CODE_TOGGLE_DIGITAL_BITS;
			packet[1] = port0Mask;
			packet[2] = port1Mask;
			packet[3] = port2Mask;
			packet[4] = port3Mask;
			packet[5] = port4Mask;

			StatusLogFile.WriteLine("Toggle Digital Bits", packet);

			return DoATransaction(ref packet, 6, "ToggleDigitalBits", 100);
		}

		/// <summary>
		/// Write an entire port.
		/// </summary>
		/// <param name="portNumber">The port number.</param>
		/// <param name="portData">The data to write.</param>
		/// <returns>The current state of the port after the write operation.</returns>
		public byte[] WriteDigitalIOPort(PortNumberType portNumber, byte portData)
		{
			if (!_opened)
				throw new CommunicationException("WriteDigitalIOPort: USB device is not opened.");

			// The third byte is sent but not set here, so the firmware receives 0 there.
			byte[] packet = new byte[3];

			packet[0] = OP_CODE_WRITE_DIGITAL_PORT;
			packet[1] = (byte)portNumber;
			packet[2] = portData;

			StatusLogFile.WriteLine("Write Digital IO Port", packet);

			// ret[1] holds the port state read back. A mismatch with portData is treated as a
			// failed write.
			byte[] ret = DoATransaction(ref packet, 2, "WriteDigitalIOPort", 100);

			if (ret[1] != portData) 
			{
				throw new CommunicationException("WriteDigitalIOPort: The returned port state does not equal the input port state. input = "
					+ portData.ToString("X") + "h return = " + ret[1].ToString("X") + "h");
			}

			return ret;
		}

		/// <summary>
		/// Query an entire digital IO port.
		/// </summary>
		/// <param name="portNumber">The port to query.</param>
		/// <returns>The current state of the I/O port.</returns>
		public byte[] QueryDigitalIOPort(PortNumberType portNumber)
		{
			if (!_opened)
				throw new CommunicationException("QueryDigitalIOPort: USB device is not opened.");

			byte[] packet = new byte[3];

			packet[0] = OP_CODE_QUERY_DIGITAL_PORT;
			packet[1] = (byte)portNumber;

			StatusLogFile.WriteLine("Query Digital IO Port", packet);

			return DoATransaction(ref packet, 2, "QueryDigitalIOPort", 100);
		}

		/// <summary>
		/// Set Positive and Negative Bits of the Analog MUX and remove any gain.
		/// </summary>
		/// <returns>The status returned by the MCU.</returns>
		public byte[] SetAnalogMUX(byte positiveMux, byte negativeMux)
		{
			if (!_opened)
				throw new CommunicationException("SetAnalogMUX: USB device is not opened.");

			byte[] packet = new byte[3];

			packet[0] = OP_CODE_SET_ANALOG_MUX;
			packet[1] = positiveMux;
			packet[2] = negativeMux;

			StatusLogFile.WriteLine("Set Analog MUX", packet);

			// Only the status byte is read back.
			return DoATransaction(ref packet, 1, "SetAnalogMUX", 100);
		}

		/// <summary>
		/// Query the voltage between the (+) and (-) terminals of the ADC MUX.
		/// </summary>
		/// <returns>The bytes returned by the MCU.</returns>
		public byte[] QueryAnalogVoltage()
		{
			if (!_opened)
				throw new CommunicationException("QueryAnalogVoltage: USB device is not opened.");

			byte[] packet = new byte[1];

			packet[0] = OP_CODE_QUERY_ANALOG_VOLTAGE;

			StatusLogFile.WriteLine("Query Analog Voltage", packet);

			// The reply is 3 bytes: a status byte followed by two bytes of raw ADC data.
			return DoATransaction(ref packet, 3, "QueryAnalogVoltage", 100);
		}

		/// <summary>
		/// Query the microcode version in the MCU.
		/// </summary>
		/// <returns>The microcode version.</returns>
		public double QueryMicrocodeVersion()
		{
			if (!_opened)
				throw new CommunicationException("QueryMicrocodeVersion: USB device is not opened.");

			byte[] packet = new byte[1];

			packet[0] = OP_CODE_QUERY_MICROCODE_VERSION;

			StatusLogFile.WriteLine("Query Microcode Version", packet);

			byte[] ret = DoATransaction(ref packet, 3, "QueryMicrocodeVersion", 100);

			// ret[1] is the major version. ret[2] holds two BCD-style digits in its high and low
			// nibbles. For example, ret[1]=2 and ret[2]=0x35 give 2 + 0.3 + 0.05 = 2.35.
			double microcodeVersion = (double)ret[1];

			microcodeVersion += (double)((byte)(ret[2] & 0xF0)>>4) * 0.1 + (double)((byte)(ret[2] & 0x0F)) * 0.01;

			return microcodeVersion;
		}


		/// <summary>
		/// Do a transaction via the according to MCU. The
		/// MCU just does a USB write followed by a USB read based
		/// on the packet that is passed to this method.
		/// </summary>
		/// <param name="packet">Any packet.</param>
		/// <param name="numBytesToRead">The reads back data from the MCU based on this integer.</param>
		/// <param name="timeout_ms">The timeout for this command in milliseconds.</param>
		/// <returns></returns>
		public byte[] DoUSBTransaction(byte[] packet, int numBytesToRead, int timeout_ms) {
			// Does not check Opened. The caller's packet is sent unchanged, and its first reply
			// byte must be 0 or an exception is thrown.
			return DoATransaction(ref packet, numBytesToRead, "DoUSBTransaction", timeout_ms);
		}


		/// <summary>
		/// Close the communication to the MCU.
		/// </summary>
		public void Close()
		{
			// SI_Close is called only for a handle obtained from SI_Open. _opened is cleared
			// either way.
			if (_handle != uint.MaxValue && _handle != 255) 
				USBXpress.SI_Close(_handle);
       
			_opened = false;
		}
		#endregion

		#region private methods

		/// <summary>
		/// Do the actual configuration and opening of the USB port.
		/// </summary>
		/// <param name="deviceNumber">The device number.</param>
		private void ConfigureAndOpen(int deviceNumber) 
		{
			// SI_SetTimeouts sets process-wide 5 s read and write timeouts, and these apply to
			// every opened device.
			int errorStatus = USBXpress.SI_SetTimeouts(5000,5000);

			if (errorStatus != USBXpress.SI_SUCCESS) 
				throw new CommunicationException(errorStatus, "Open: SI_SetTimeouts failed. Details: " + USBXpress.GetUSBXpressError(errorStatus));

			try 
			{
				// Open the device up.
				errorStatus = USBXpress.SI_Open(Convert.ToUInt32(deviceNumber),ref _handle);				

				if (errorStatus != USBXpress.SI_SUCCESS)
					throw new CommunicationException(errorStatus, "Open: SI_Open failed. Details: " + USBXpress.GetUSBXpressError(errorStatus));
			}
			catch (System.OverflowException ex)
			{
				throw new CommunicationException(errorStatus, "Open: Device number cannot be cast to an unsigned integer! Details: " + ex.Message);
			}

			// _opened is set only after SI_Open succeeds, so every command method refuses to run
			// until then.
			_opened = true;
		}
		#endregion

		/// <summary>
		/// The sequence is: write the whole packet, optionally poll until the RX queue reports
		/// ready, read numBytesToRead bytes, flush both buffers, then require reply byte 0 to be 0.
		/// A numBytesToRead of 0 fails at dataRead[0] before any read.
		/// </summary>
		private byte[] DoATransaction(ref byte[] packet, int numBytesToRead, string methodName, int timeout_ms)
		{
			uint RXQueueStatus = 0;            
			uint RXNumBytes = 0;
			int  numBytesWritten = 0;
			int  numBytesRequestToRead = numBytesToRead;

			if (numBytesToRead < 0) 
				throw new CommunicationException(methodName + ": the number of bytes to read for the status from the MCU cannot be negative");
            
			// Do the write.
			int errorStatus = USBXpress.SI_Write(_handle, ref packet[0], packet.Length,
				ref numBytesWritten, 0);
			
			if (errorStatus != USBXpress.SI_SUCCESS) 
			{
				throw new CommunicationException(errorStatus, 
					methodName + ": SI_Write failed. number of bytes attempted = " + packet.Length 
					+ " number of bytes written = " + numBytesWritten + " Details: " 
					+ USBXpress.GetUSBXpressError(errorStatus));
			}

			// Send a timer to wait until the device has all the data available in the buffer.
			if (timeout_ms > 0) // wait around for a bit before reading anything
			{
				// Polling happens in 50 ms steps, so a timeout under 50 ms does no polling at all.
				// For example, 120 ms gives two polls. The loop also ends without an error when
				// the queue never becomes ready, and the read then relies on the 5 s
				// SI_SetTimeouts limit.
				int quantity = timeout_ms/50;                
				for (int i=0; i<quantity; i++) 
				{
					System.Threading.Thread.Sleep(50);
                    
					// Determine how many bytes are available in the RX buffer.			
					errorStatus = USBXpress.SI_CheckRXQueue(_handle,ref RXNumBytes,ref RXQueueStatus);

					if (errorStatus != USBXpress.SI_SUCCESS) 
						throw new CommunicationException(errorStatus, methodName + ": SI_CheckRXQueue failed. Details: " + USBXpress.GetUSBXpressError(errorStatus));

					// The second bit is set to one when all the data is here.
					if (Convert.ToInt32(RXQueueStatus) == USBXpress.SI_RX_READY) 
						break;

				}
			}
			
			// Do the read
			byte[] dataRead = new byte[Convert.ToInt32(numBytesToRead)];

			// numBytesToRead is overwritten with the count actually read, which is why the
			// requested count was saved earlier for the error message.
			errorStatus = USBXpress.SI_Read(_handle, ref dataRead[0], 
				dataRead.Length, ref numBytesToRead, 0);
			
			if (errorStatus != USBXpress.SI_SUCCESS) 
			{
				throw new CommunicationException(errorStatus, 
					methodName + ": SI_Read failed. number of bytes attempted = " + numBytesRequestToRead
					+ " number of bytes read = " + numBytesToRead + " Details: " 
					+ USBXpress.GetUSBXpressError(errorStatus) 
					);
			}

			// Flush the bytes in the buffers just in case.
			errorStatus = USBXpress.SI_FlushBuffers(_handle, 1, 1);

			if (errorStatus != USBXpress.SI_SUCCESS)
				throw new CommunicationException(errorStatus, methodName + ": SI_FlushBuffers failed after the read. Details: " + USBXpress.GetUSBXpressError(errorStatus));

			// The first reply byte is the controller's status, and any nonzero value becomes the
			// exception's error code.
			if (dataRead[0] != 0)
				throw new CommunicationException((int)dataRead[0], methodName + ": data return failed. error code from DUT = " + dataRead[0].ToString("X") + "h");

			return dataRead;

		}
	}
}
