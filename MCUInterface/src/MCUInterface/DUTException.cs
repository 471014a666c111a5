using System;

namespace MCUInterface
{
	/// <summary>
	/// A base class for exceptions that can log their messages
	/// </summary>
	public class LoggableException : System.Exception
	{
		/// <summary>
		/// Creates the exception with the default message.
		/// </summary>
		public LoggableException()
		{

		}

		/// <summary>
		/// This method creates the exception and saves the specified message for use in the exception handling code.
		/// Example
		///		DUTException ex=new DUTException("The selected chip type is not valid. attempted chip type ="+chipType);
		///		ex.Log();
		///		throw ex;				
		/// </summary>
		/// <param name="message">the actual exception messages</param>
		public LoggableException(string message): base(message)
		{
		}
	
		/// <summary>
		/// This method uses the built in exception messaging to write the exception message to a debug file.
		/// </summary>
		public void Log()
		{
			// The whole exception object is logged, not only Message, so the stack trace is
			// included if the exception has already been thrown.
			StatusLogFile.WriteLine(this);
		}
	}

	/// <summary>
	/// A class that adds error handling for the DUTBase object.
	/// </summary>
	public class DUTException : LoggableException
	{
		/// <summary>
		/// Creates a new DUT exception with the default message.
		/// </summary>
		public DUTException() 
		{
		}

		/// <summary>
		/// Creates a new DUT exception with a special message.
		/// </summary>
		/// <param name="message">The message to be saved in the exception</param>
		public DUTException(string message) : base(message) 
		{
		}
	}

	/// <summary>
	/// An error in the communication with the MCU or in reading a register map file.
	/// </summary>
	public class CommunicationException : LoggableException
	{
		/// <summary>
		/// Creates a new communication exception with a special message.
		/// </summary>
		/// <param name="message">The message to be saved in the exception</param>
		public CommunicationException(string message) : base(message)
		{
		}

		/// <summary>
		/// Creates a new communication exception with the error code of the USBXpress driver or of the MCU.
		/// </summary>
		/// <param name="errorCode">The USBXpress status or the status byte returned by the MCU</param>
		/// <param name="message">The message to be saved in the exception</param>
		public CommunicationException(int errorCode, string message) : base(message)
		{
		}
	}
}
