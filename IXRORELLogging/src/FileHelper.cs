/*
 * Writes a sequence as one ToString value per line and reads such a file back lazily, converting
 * each non-blank trimmed line to T with Convert.ChangeType. Both methods first set the current
 * directory to the application base, so relative paths resolve there.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace IXROREL.Logging
{
	public static class FileHelper
	{
		#region Methods

		public static void ArrayToFile<T>(String filePath, IEnumerable<T> array)
		{
            Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory);
			var directory = Path.GetDirectoryName(filePath);
			// A bare file name has an empty directory part, so nothing is created for it.
			if (!String.IsNullOrEmpty(directory) && !Directory.Exists(directory))
			{
				Directory.CreateDirectory(directory);
			}

			using (var fl = new StreamWriter(filePath, false))
			{
				var first = false;
				foreach (var str in array)
				{
					if (first)
						fl.Write(Environment.NewLine);
					else
						first = true;
					fl.Write(str.ToString());
				}
			}
		}
		/// <summary>
		/// Because this is an iterator, the file is opened only when enumeration starts. A line
		/// that cannot convert to T throws during enumeration.
		/// </summary>
		public static IEnumerable<T> ArrayFromFile<T>(String filePath)
		{
            Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory);
			using (var fr = new StreamReader(filePath))
			{
				while (fr.Peek() > 0)
				{
					var str = fr.ReadLine().Trim();
					if (str.Length > 0)
					{
						yield return (T)Convert.ChangeType(str, typeof(T));
					}
				}
			}
		}

		#endregion
	}
}
