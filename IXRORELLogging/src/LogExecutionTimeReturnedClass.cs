/*
 * Times nested scopes and builds a shared, indented trace of their messages. Each instance appends
 * its message at the current depth and increments the depth. Dispose appends the elapsed time,
 * decrements the depth and may flush the buffer to Logger. The depth and buffer are static, shared
 * by every instance and thread under a lock on the list. Scopes must be disposed in reverse order
 * of creation for the indents to nest correctly.
 */
using System;
using System.Collections.Generic;

namespace IXROREL.Logging
{
    public class LogExecutionTimeReturnedClass : IDisposable
    {
        #region Constants and Fields

        private const int HIERARCHY_SPACES = 4;

        private static volatile int hierarchyDepth = 0;

        private static volatile List<String> hierarchyLogs = new List<String>();

        private readonly int messageIdx;

        private readonly DateTime startDttm = DateTime.Now;

        #endregion

        #region Constructors and Destructors

        public LogExecutionTimeReturnedClass(String logMessage)
        {
            lock (hierarchyLogs)
            {
                // The entry is appended at the end, and Dispose uses the stored index to find it
                // later. This holds because flushing removes only trailing entries.
                messageIdx = hierarchyLogs.Count;
                hierarchyLogs.Insert(messageIdx, new String(' ', hierarchyDepth * HIERARCHY_SPACES) + logMessage);
                hierarchyDepth++;
            }
        }

        #endregion

        #region Implemented Interfaces

        #region IDisposable

        public void Dispose()
        {
            lock (hierarchyLogs)
            {
                hierarchyLogs[messageIdx] = hierarchyLogs[messageIdx] + ", time taken: " + DateTime.Now.Subtract(startDttm).ToString();
                hierarchyDepth--;
                var count = hierarchyLogs.Count;
                // At depth 0 the buffer always flushes. At depth 2 after decrementing, it flushes
                // only once it holds more than 200 entries.
                if (hierarchyDepth <= 0 || count > hierarchyDepth * 100)
                {
                    Logger.LogLine(String.Join(Environment.NewLine, hierarchyLogs), true);
                    var indent = new String(' ', hierarchyDepth * HIERARCHY_SPACES);
                    var firstIdx = count;
                    // This finds the start of the trailing run of entries indented at least to the current
                    // depth. At depth 0 the indent is empty, so the index is 0 and the whole buffer is cleared.
                    for (; firstIdx > 0; firstIdx--)
                    {
                        if (!hierarchyLogs[firstIdx - 1].StartsWith(indent))
                            break;
                    }
                    // Entries are removed from the end backwards, so the indices still to be
                    // visited stay valid.
                    for (int i = count - 1; i >= firstIdx; i--)
                    {
                        hierarchyLogs.RemoveAt(i);
                    }
                }
            }
        }

        #endregion

        #endregion
    }
}
