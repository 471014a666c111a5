using System;using System.Collections;
using System.Threading;namespace MCUInterface
{
	/// <summary>
	/// An interface that must be implemented by all Low Level Controllers
	/// that are to be used in conjunction with the MCUProgrammer.
	/// </summary>
	public interface ILowLevelController
	{
		void Open(string serialNumber,int slaveAddress);
		void ReadRegisterMapFile(string fileName);
		void SetAddress(byte address);
		void Write(byte data);
		byte Read();
		void Close();
	}

	
	public interface ILowLevelControllerPin
	{
		void Open(string serialNumber);
		void WriteReg(byte address,byte data);
		byte ReadReg(byte address);
		void SetPin(byte address, byte bitPosition, byte pinValue);
		byte ReadPin(byte address, byte bitPosition);
		void Close();
	}
	
}
