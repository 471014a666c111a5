/*
 * Appends date-stamped lines to a per-day text file under an "Exception log" folder, writing only
 * when forceLog is true. The exception overload logs the exception with its top stack frame and
 * then recurses through inner exceptions. The last log and last exception times are recorded so
 * LogsExists can tell whether anything was logged today. Warning is a plain Exception subtype that
 * carries a message.
 */
using System;
using System.IO;

namespace IXROREL.Logging
{
    public static class Logger
    {
        #region Constants and Fields

        /// <summary>
        /// GetDirectoryName strips the trailing "/Exception log", leaving the current directory as
        /// it was at type initialization. A later SetCurrentDirectory call does not move the log.
        /// </summary>
        private static readonly String LogFolderPath = Path.Combine(new string[] { Path.GetDirectoryName(System.Environment.CurrentDirectory + "/Exception log") });

        private static readonly Object LogMonitor = new Object();

        private static DateTime lastLogDttm = DateTime.MinValue;

        private static DateTime lastExceptionDttm = DateTime.MinValue;

        #endregion

        #region Methods

        /// <summary>
        /// Without forceLog the call does nothing.
        /// </summary>
        public static void LogLine(object message, Boolean forceLog = false)
        {
            if (forceLog)
            {
                lock (LogMonitor)
                {
                    // StreamWriter fails on a missing directory, so the folder is created first.
                    // The file opens in append mode.
                    var logFolder = Path.GetDirectoryName(GetTodaysLogFile());
                    if (!Directory.Exists(logFolder))
                    {
                        Directory.CreateDirectory(logFolder);
                    }
                    using (var sw = new StreamWriter(GetTodaysLogFile(), true))
                    {
                        sw.WriteLine(DateTime.Now.ToString("M-d-yyyy  ") + message);
                        lastLogDttm = DateTime.Now;
                    }
                }
            }
        }

        public static String GetTodaysLogFile()
        {
            // The month and day have no leading zeros, so a new file starts each day and the name
            // changes at midnight.
            return LogFolderPath + "\\Exception log\\Exception " + DateTime.Now.ToString("M-d-yyyy") + ".txt";
        }

        public static void LogLine(Exception ex)
        {
            try
            {
                // Frame 0 is the innermost frame. It is null when the exception has no stack
                // trace, for example one that was never thrown.
                var frame = new System.Diagnostics.StackTrace(ex, true).GetFrame(0);
                LogLine(ex.ToString() + (frame == null ? "" : frame.ToString()), true);
                if (ex.InnerException != null)
                {
                    // Each inner exception is logged as its own entry after the outer one. The
                    // empty catch means a logging failure never reaches the caller.
                    LogLine(ex.InnerException);
                }
                lastExceptionDttm = DateTime.Now;
            }
            catch { }
        }
        public static LogExecutionTimeReturnedClass LogExecutionTime(String logMessage)
        {
            return new LogExecutionTimeReturnedClass(logMessage);
        }


        public static Boolean LogsExists(Boolean exceptionsOnly = false)
        {
            if (!exceptionsOnly)
            {
                // The difference from today's midnight is positive only if the last log happened
                // today. A log at 09:00 today gives +9 hours, so the result is true. One from
                // yesterday gives a negative value, and the initial MinValue does too.
                if (lastLogDttm.Subtract(DateTime.Now.Date) > default(TimeSpan))
                {
                    return true;
                }
            }

            return lastExceptionDttm.Subtract(DateTime.Now.Date) > new TimeSpan(0);
        }

        #endregion
    }

    public class Warning : Exception
    {
        public Warning(string message) : base(message)
        {
        }
    }
}
