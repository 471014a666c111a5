/*
 * Produces a register file for the Si5326 from a target bit rate. ConfigureApplication must run
 * first: it extracts the embedded DLLs, records the rate, builds the path "<folder>/<rate>.clk"
 * and creates the folder. GenerateClock then derives an output frequency from the rate and fills
 * the public siAddress and siData lists through SI5326.CalculateClockOut. It writes one
 * "address,value" line per register, with the value in decimal.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Reflection;


namespace ClockLibrary
{
    public sealed class Silab
    {
        private double LineRate;
        private string folderLocation;
        private string fileLocation;
        private bool fileExist;

        public List<int> siAddress = new List<int>();
        public List<string> siData = new List<string>();

        SI5326 Si5326 = new SI5326();

        public void ConfigureApplication(string FileLocation, double TargetBitrate)
        {
            mRecreateAllExecutableResources();
            
            folderLocation = FileLocation;
            LineRate = TargetBitrate;
            // TargetBitrate.ToString() follows the current culture, so the decimal separator in
            // the file name may be a point or a comma.
            fileLocation = FileLocation + "/" + TargetBitrate.ToString() + ".clk";
            if (!Directory.Exists(folderLocation))
            {
                Directory.CreateDirectory(folderLocation);
            }
        }

        public void GenerateClock()
        {
            double input = 156.25;
            int inputClockSelect = 0;
            int denominator = 40;

            // A rate strictly between 20 and 30, or outside both ranges, keeps 40; a rate between
            // 7.5 and 15 uses 16. Both 25 and 10 map to 625 (25000/40 and 10000/16).
            if ((LineRate > 20) && (LineRate < 30))
            {
                denominator = 40;
            }
            else if ((LineRate > 7.5) && (LineRate < 15))
            {
                denominator = 16;
            }

            double output = (LineRate * 1000) / denominator;
            Si5326.CalculateClockOut(input, inputClockSelect, output, ref siAddress, ref siData);

            System.IO.StreamWriter file = new System.IO.StreamWriter(fileLocation, false);

            for (int i = 0; i < siAddress.Count; ++i)
            {
                // Dropping the "h" and parsing as hex gives decimal output, so "2Dh" becomes 45.
                // The return value of CalculateClockOut is ignored, so a NaN result leaves both
                // lists empty and the file with no lines.
                string[] removeH = siData[i].Split('h');
                file.WriteLine(siAddress[i] + "," + int.Parse(removeH[0], System.Globalization.NumberStyles.HexNumber));
            }

            file.Close();
            file.Dispose();


        }
        #region Recreate Executable Resources
        /// <summary>
        /// Extracts every embedded .dll resource into the current directory,
        /// leaving files that already exist there untouched.
        /// </summary>
        private static void mRecreateAllExecutableResources()
        {
            Assembly assembly = Assembly.GetExecutingAssembly();
            string[] resources = assembly.GetManifestResourceNames();
            foreach (string resource in resources)
            {
                if (resource.EndsWith(".dll"))
                {
                    // System.IO.Directory.GetFileName is oblivious to namespace  
                    string[] rname = new string[2];
                    rname = resource.Split('.');
                    // Only the second and third dot-separated segments form the file name, so
                    // "Root.Foo.dll" becomes "Foo.dll"; the resource name needs at least three
                    // segments.
                    string filename = Directory.GetCurrentDirectory() + "\\" + rname[1] + "." + rname[2];

                    // check for locally edited version of the
                    // file as opposed to recreating a new one...   
                    FileInfo fi = new FileInfo(filename);

                    if (fi.Exists) continue;

                    FileStream stream = fi.OpenWrite();
                    Stream resFilestream = assembly.GetManifestResourceStream(resource);

                    byte[] ba = new byte[4096];
                    int readCount;
                    while (0 < (readCount = resFilestream.Read(ba, 0, 4096)))
                        stream.Write(ba, 0, readCount);
                    stream.Close();
                    stream.Dispose();

                    resFilestream.Close();
                    resFilestream.Dispose();
                }
            }
        }
        #endregion
    }
}
