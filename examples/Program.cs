/*
 * Maps a case-insensitive library name to its example's Run method, so DSP and dsp both run
 * DspExample.
 */
using System;
using System.Collections.Generic;

namespace Examples
{
    // Runs the jobs of one library from the command line: mono Examples.exe <library>
    static class Program
    {
        static readonly Dictionary<string, Action> Libraries = new Dictionary<string, Action>(StringComparer.OrdinalIgnoreCase)
        {
            { "tdr", TdrExample.Run },
            { "eeprom", EepromExample.Run },
            { "graph", GraphExample.Run },
            { "dsp", DspExample.Run },
            { "logging", LoggingExample.Run },
        };

        static int Main(string[] args)
        {
            Action run;
            // Anything but exactly one known name prints the usage, built from the dictionary's
            // keys, and exits with 1; a successful run exits with 0.
            if (args.Length != 1 || !Libraries.TryGetValue(args[0], out run))
            {
                Console.WriteLine("usage: mono Examples.exe <" + string.Join("|", Libraries.Keys) + ">");
                return 1;
            }
            run();
            return 0;
        }
    }
}
