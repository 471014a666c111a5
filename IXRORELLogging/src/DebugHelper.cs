using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace IXROREL.Logging
{
    public static class DebugHelper
    {
        #region Fields

        public const Boolean IsDebugCompilation =
#if DEBUG
            true;
#else
 			false;
#endif

        private static readonly object fileMonitor = new Object();

        #endregion

        #region Methods

        public static void ArrayToFile<T>(String filename, IEnumerable<T> array, Boolean csv = false, Boolean force = false)
        {
            if (force)
            {
                try
                {
                    Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory);
                    if (!filename.Contains(".") || (csv && !filename.EndsWith(".csv")))
                    {
                        filename += ".csv";
                    }
                    lock (fileMonitor)
                    {
                        using (var fl = new StreamWriter(filename, false))
                        {
                            var first = false;
                            foreach (var str in array)
                            {
                                if (first)
                                    fl.Write(csv && !str.ToString().Contains(",") ? "," : Environment.NewLine);
                                else
                                    first = true;
                                fl.Write(str.ToString());
                            }
                        }
                    }
                }
                catch { }
            }
        }
        public static IEnumerable<T> ArrayFromFile<T>(String filename, Boolean csv = false)
        {
            Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory);
            if (!filename.Contains(".") || (csv && !filename.EndsWith(".csv")))
            {
                filename += ".csv";
            }
            using (var fr = new StreamReader(filename))
            {
                while (fr.Peek() > 0)
                {
                    // A csv file holds its values on one line, separated by commas.
                    foreach (var item in fr.ReadLine().Split(csv ? ',' : '\n'))
                    {
                        var str = item.Trim();
                        if (str.Length > 0)
                        {
                            yield return (T)Convert.ChangeType(str, typeof(T));
                        }
                    }
                }
            }
        }
        public static String IntToBinary(Int32 val, Int32 bits)
        {
            var quotients = new int[bits];
            var remainders = new int[bits];
            quotients[0] = val / 2;
            remainders[0] = val % 2;
            for (int i = 1; i < bits; i++)
            {
                quotients[i] = quotients[i - 1] / 2;
                remainders[i] = quotients[i - 1] % 2;
            }
            var result = new StringBuilder();
            for (int i = bits - 1; i >= 0; i--)
            {
                result.Append(remainders[i].ToString());
            }
            return result.ToString();
        }

        #endregion
    }
}
