/*
 * Declares platform-invoke bindings to the native SiUSBXp library, together with constants for its
 * device-string flags, status codes, receive-queue states and size limits, and two string helpers.
 * Callers count devices, read device strings by index, and open a handle. They then use that
 * handle for writes, receive-queue checks, reads, buffer flushes and closing. Every native call
 * returns an int status that callers compare with SI_SUCCESS. SI_Read and SI_Write are managed
 * wrappers that turn a long overlapped argument into the IntPtr that the private native entry
 * points expect.
 */
using System;
using System.Runtime.InteropServices;

namespace MCUInterface
{
	/// <summary>
	/// This is a wrapper DLL to give access to the USBXpress API.
	/// To obtain more information on the How To's of USBXpress, visit
	/// the Sillabs website, www.silabs.com, and download AN169.
	/// </summary>
	public class USBXpress
	{
  
		/// <summary>
		/// Passed as dwFlags to SI_GetProductString to choose which string comes back for a device
		/// index; ConnectedControllerStringOption takes its values from these.
		/// </summary>
		public const int SI_RETURN_SERIAL_NUMBER	= 0x00;
		public const int SI_RETURN_DESCRIPTION		= 0x01; 
		public const int SI_RETURN_VID = 0x02;
		public const int SI_RETURN_PID = 0x03;
    
		/// <summary>
		/// Status codes returned by the native calls; only SI_SUCCESS, which is zero, means the
		/// call worked, and GetUSBXpressError maps each of these to a message.
		/// </summary>
		public const	int	SI_SUCCESS	= 0x00;
		public const	int	SI_DEVICE_NOT_FOUND	= 0xFF;
		public const	int	SI_INVALID_HANDLE	= 0x01;
		public const	int	SI_READ_ERROR	= 0x02;
		public const	int	SI_RX_QUEUE_NOT_READY =	0x03;
		public const	int	SI_WRITE_ERROR	= 0x04;
		public const	int	SI_RESET_ERROR	= 0x05;
		public const	int	SI_INVALID_PARAMETER	= 0x06;
		public const	int	SI_INVALID_REQUEST_LENGTH = 0x07;
		public const	int	SI_DEVICE_IO_FAILED	= 0x08;
		public const	int	SI_INVALID_BAUDRATE	= 0x09;
		public const	int	SI_FUNCTION_NOT_SUPPORTED	= 0x0A;
		public const	int	SI_GLOBAL_DATA_ERROR	= 0x0B;
		public const	int	SI_SYSTEM_ERROR_CODE	= 0x0C;
		public const	int	SI_READ_TIMED_OUT	= 0x0D;
		public const	int	SI_WRITE_TIMED_OUT	= 0x0E;
    
		/// <summary>
		/// Queue status values written by SI_CheckRXQueue; SI_NO_OVERRUN and SI_RX_EMPTY are both
		/// zero, so a status of zero cannot tell them apart.
		/// </summary>
		public const	int	SI_NO_OVERRUN	= 0x00;
		public const	int	SI_RX_EMPTY	= 0x00;
		public const	int	SI_RX_OVERRUN	= 0x01;
		public const	int	SI_RX_READY	= 0x02;
    
		/// <summary>
		/// SI_MAX_DEVICE_STRLEN sizes the byte buffer that callers hand to SI_GetProductString.
		/// </summary>
		public const int	SI_MAX_DEVICE_STRLEN	= 256;
		public const int	SI_MAX_READ_SIZE	= 65536;
		public const int	SI_MAX_WRITE_SIZE	= 4096;
             
		#region public methods

		[DllImport( "SiUSBXp.Dll", CharSet=CharSet.Ansi)]
		public static extern int SI_GetNumDevices(ref int lpwdNumDevices);

		/// <summary>
		/// lpvDeviceString is a ref byte, so callers pass the first element of a byte array and the
		/// native side writes the string into the memory that follows it.
		/// </summary>
		[DllImport( "SiUSBXp.Dll", CharSet=CharSet.Ansi)]
		public static extern int SI_GetProductString(int dwDeviceNum, ref byte lpvDeviceString, int dwFlags);

		[DllImport( "SiUSBXp.Dll", CharSet=CharSet.Ansi)]
		public static extern int SI_Open(uint dwDevice, ref uint cyHandle);
    
		[DllImport( "SiUSBXp.Dll", CharSet=CharSet.Ansi)]
		public static extern int SI_Close(uint cyHandle);
    
		[DllImport( "SiUSBXp.Dll", CharSet=CharSet.Ansi, EntryPoint="SI_Read")]
		private static extern int SI_ReadNative(uint cyHandle, ref byte lpBuffer, int dwBytesToRead, ref int lpdwBytesreturned, IntPtr lpOverlapped);

		/// <summary>
		/// Passing 0 for lpOverlapped yields IntPtr.Zero; in a 32-bit process, new IntPtr(long)
		/// throws OverflowException for values beyond the 32-bit range.
		/// </summary>
		public static int SI_Read(uint cyHandle, ref byte lpBuffer, int dwBytesToRead, ref int lpdwBytesreturned, long lpOverlapped)
		{
			return SI_ReadNative(cyHandle, ref lpBuffer, dwBytesToRead, ref lpdwBytesreturned, new IntPtr(lpOverlapped));
		}
    
		[DllImport( "SiUSBXp.Dll", CharSet=CharSet.Ansi, EntryPoint="SI_Write")]
		private static extern int SI_WriteNative(uint cyHandle, ref byte lpBuffer, int dwBytesToWrite, ref int lpdwBytesWritten, IntPtr lpOverlapped);

		public static int SI_Write(uint cyHandle, ref byte lpBuffer, int dwBytesToWrite, ref int lpdwBytesWritten, long lpOverlapped)
		{
			return SI_WriteNative(cyHandle, ref lpBuffer, dwBytesToWrite, ref lpdwBytesWritten, new IntPtr(lpOverlapped));
		}
    
		[DllImport( "SiUSBXp.Dll", CharSet=CharSet.Ansi)]
		public static extern int SI_SetTimeouts(int dwReadTimeout,int dwWriteTimeout);
   
		[DllImport( "SiUSBXp.Dll", CharSet=CharSet.Ansi)]
		public static extern int SI_GetTimeouts(ref int lpdwReadTimeout, ref int lpdwWriteTimeout);
    
		[DllImport( "SiUSBXp.Dll", CharSet=CharSet.Ansi)]
		public static extern int SI_CheckRXQueue(uint cyHandle, ref uint lpdwNumBytesInQueue, ref uint lpdwQueueStatus);

		[DllImport( "SiUSBXp.Dll", CharSet=CharSet.Ansi)]
		public static extern int SI_FlushBuffers(uint cyHandle, byte flushTransmit, byte flushReceived);

		#endregion

		#region helper methods
		
		public static String ConvertToString(Byte[] str)
		{
			string instring = System.Text.Encoding.ASCII.GetString(str ,0,str.Length);
			// The text stops at the first NUL; for example, bytes "ABC", 0, … give "ABC". A buffer
			// with no zero byte makes IndexOf return -1, and Substring then throws
			// ArgumentOutOfRangeException.
			int Position = instring.IndexOf("\0");
			return instring.Substring(0,Position) ;
		}

		public static string GetUSBXpressError(int USBXpressStatus) 
		{
			switch (USBXpressStatus) 
			{
				case SI_SUCCESS: 
					return "Success! No USBXpress error";
				case SI_DEVICE_NOT_FOUND:
					return "USBXpress error: Device not found.";
				case SI_INVALID_HANDLE:
					return "USBXpress error: Invalid handle.";
				case SI_READ_ERROR:
					return "USBXpress error: Read operation failed.";
				case SI_RX_QUEUE_NOT_READY:
					return "USBXpress error: There is no data available. The Receive queue is empty.";
				case SI_WRITE_ERROR:
					return "USBXpress error: Write operation failed.";
				case SI_RESET_ERROR:
					return "USBXpress error: Reset error.";
				case SI_INVALID_PARAMETER:
					return "USBXpress error: An invalid parameter was passed to a DLL function.";
				case SI_INVALID_REQUEST_LENGTH:
					return "USBXpress error: Invalid request length";
				case SI_DEVICE_IO_FAILED:
					return "USBXpress error: Device IO failed. The device may have been removed.";
				case SI_INVALID_BAUDRATE:
					return "USBXpress error: Invalid baud rate.";
				case SI_FUNCTION_NOT_SUPPORTED:
					return "USBXpress error: Function not supported for the specified device.";
				case SI_GLOBAL_DATA_ERROR:
					return "USBXpress error: Global data cannot be retrieved. Reload the DLL.";
				case SI_SYSTEM_ERROR_CODE:
					return "USBXpress error: System error in the operating system. See AN169 for more information on how to get the error information.";
				case SI_READ_TIMED_OUT:
					return "USBXpress error: Read timed out.";
				case SI_WRITE_TIMED_OUT:
					return "USBXpress error: Write timed out.";
				// Reached for any status value not declared above.
				default:
					return "UXBXpress: Something is really, really wrong. This value should not be returned.";
			}
		}
		#endregion		
	}
}
