using System;
using System.IO;

namespace MCUInterface
{
	/// <summary>
	/// This is a text file that logs events while compiling the design.
	/// It is useful in debugging the design.
	/// </summary>
	public class StatusLogFile
	{
		/// <summary>
		/// An empty name turns logging off even when EnableLogging is true.
		/// </summary>
		private static string LogFileName="";

		public static bool EnableLogging = false;

		public static void SetLogFileName(string fileName) 
		{
			if (fileName!=null)
				LogFileName = fileName;
			else
				throw new ArgumentException("The file name for the log text file is not valid.");
		}

		/// <summary>
		/// Write a message to the log file.
		/// </summary>
		/// <param name="message">The error message.</param>
		public static void WriteLine(string message)
		{
			// Both the file name and the flag must be set before anything is written.
			if (LogFileName.Length == 0) return;

			if (!EnableLogging) return;
			
			StreamWriter swf = null;

			DateTime now = DateTime.Now;
		
			try
			{
				// The file is opened in append mode and closed on every call, so each line reaches
				// the disk immediately at the cost of reopening the file each time.
				swf = new StreamWriter(LogFileName,true);
				
				swf.WriteLine(now.ToShortDateString() + " " + now.ToLongTimeString()
					+ "," + message);
			}
			catch (IOException writeEx)
			{
				Console.WriteLine("Cannot write the log file: " + (writeEx.Message));
			}
			finally 
			{
				if (swf !=null)
					swf.Close();
			}
		}

		/// <summary>
		/// Write a message to the log file.
		/// </summary>
		/// <param name="ex">The exception to log.</param>
		public static void WriteLine(Exception ex) 
		{
			if (LogFileName.Length == 0) return;

			if (!EnableLogging) return;
			
			StreamWriter swf = null;

			DateTime now = DateTime.Now;
		
			try
			{
				swf = new StreamWriter(LogFileName,true);
				
				swf.WriteLine(now.ToShortDateString() + " " + now.ToLongTimeString() + ","
					+ ex.Message + ex.StackTrace);
			}
			catch (IOException writeEx)
			{
				Console.WriteLine("Cannot write the log file: " + (writeEx.Message));
			}
			finally 
			{
				if (swf !=null)
					swf.Close();
			}
		}

		/// <summary>
		/// Write a message and a packet to the log file.
		/// </summary>
		/// <param name="commandType">The name of the command.</param>
		/// <param name="packet">The packet sent with the command.</param>
		public static void WriteLine(string commandType, byte[] packet)
		{
			if (LogFileName.Length == 0) return;

			if (!EnableLogging) return;
			
			StreamWriter swf = null;

			DateTime now = DateTime.Now;
		
			try
			{
				swf = new StreamWriter(LogFileName,true);
				
				// The line is the timestamp, the command name, then each packet byte as two-digit
				// hex separated by spaces. For example, 0x40,0x01 is written as "40 01 ".
				swf.Write(now.ToShortDateString() + " " + now.ToLongTimeString()
					+ ",Command " + commandType + ": ");

				int i=0;
				
				for (i=0; i<packet.Length; i++) 
				{
					swf.Write(packet[i].ToString("X").PadLeft(2,'0') + " ");
				}

				swf.WriteLine();
			}
			catch (IOException writeEx)
			{
				Console.WriteLine("Cannot write the log file: " + (writeEx.Message));
			}
			finally 
			{
				if (swf !=null)
					swf.Close();
			}
		}


		/// <summary>
		/// Clear the log file.
		/// </summary>
		public static void ClearLogFile()
		{
			if (LogFileName.Length == 0) return;

			// When logging is disabled, the file is left unchanged.
			if (!EnableLogging) return;
			
			StreamWriter swf = null;
		
			try
			{
				// Passing false truncates the file to zero length.
				swf = new StreamWriter(LogFileName,false);
				
				swf.Write("");
			}
			catch (IOException writeEx)
			{
				Console.WriteLine("Cannot write the log file: " + (writeEx.Message));
			}
			finally 
			{
				if (swf !=null)
					swf.Close();
			}
		}
	}
}
