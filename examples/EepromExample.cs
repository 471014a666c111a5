/*
 * Simulates the EEPROM as a static byte array that is reached only through Read and Write, the two
 * delegates every EEPromDSO here is built with. All these objects share that array, so a value
 * stored by one object can be read back by another. Run also prints device bytes directly to check
 * reset and restore. OnDevice deletes a cache file before creating each object.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using EEPromMemoryDSO;

namespace Examples
{
    // The EEPROM calibration store (004 + 007) on a 128 KiB EEPROM held in memory: the device that the
    // library's caller hands in through the two delegates. Its files go to the program's folder.
    static class EepromExample
    {
        static readonly byte[] Memory = Enumerable.Repeat((byte)0xFF, 0x20000).ToArray();

        static bool Read(uint address, ref byte[] values, int size)
        {
            // A uint plus an int is computed as long, so the sum cannot wrap: address 0x1FFFF with
            // size 2 gives 0x20001 and is refused.
            if (address + size > Memory.Length) return false;
            Array.Copy(Memory, address, values, 0, size);
            return true;
        }

        static bool Write(uint address, byte[] values, int size, int start)
        {
            // The start offset applies to both arrays: address 0x100, start 4 and size 8 copy
            // values[4..11] to Memory[0x104..0x10B].
            if (address + start + size > Memory.Length || start + size > values.Length) return false;
            Array.Copy(values, start, Memory, address + start, size);
            return true;
        }

        static EEPromDSO OnDevice(string cacheFile)
        {
            // File.Delete does nothing when the file is absent. Removing the file means the new
            // object cannot pick up a file left at that path by an earlier run.
            File.Delete(cacheFile);
            return new EEPromDSO(Read, Write) { path = cacheFile };
        }

        public static void Run()
        {
            Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory);
            EEPromDSO eeprom = OnDevice("calibration.txt");

            CalibrationArrays slot = GUI_TO_EEPROM.Combine(false, 3, GUICalibrationFactor.B);
            Console.WriteLine("GUI selection 1310 nm / TIA high / B -> slot " + slot + " (" + (int)slot + ")");
            double[] table = Enumerable.Range(0, 40).Select(i => 1 + i / 8.0).ToArray();
            Console.WriteLine("store double[40] (3 packets) there: " + eeprom.SetArray(slot, table));
            Console.WriteLine("store int[5] in RateBoundaries_Optical_1310: " + eeprom.SetArray(CalibrationArrays.RateBoundaries_Optical_1310, new[] { 1250, 2500, 5000, 10000, 25000 }));
            var doubles = new List<double>();
            var ints = new List<int>();
            // Each reader is a fresh object whose cache file was just deleted; what it shares with
            // eeprom is the Memory array behind the delegates.
            OnDevice("calibration copy.txt").GetArray(slot, ref doubles);
            OnDevice("calibration copy.txt").GetArray(CalibrationArrays.RateBoundaries_Optical_1310, ref ints);
            Console.WriteLine("read back by a new EEPromDSO: " + string.Join(" ", doubles) + " | " + string.Join(" ", ints));

            eeprom.SetSingleValue_LastUsedSettings(LastUsedSettings.PatternLength, 31);
            eeprom.SetSingleValue_LastUsedSettings(LastUsedSettings.LineRate, 25.78125);
            eeprom.SetSingleValue_LastUsedSettings(LastUsedSettings.ClockDivider, 4);
            EEPromDSO copy = OnDevice("calibration copy.txt");
            foreach (LastUsedSettings setting in new[] { LastUsedSettings.LineRate, LastUsedSettings.PatternLength, LastUsedSettings.ClockDivider })
            {
                double value = 0;
                copy.GetSingleValue_LastUsedSettings(setting, ref value);
                Console.WriteLine("last used " + setting + " read back: " + value);
            }

            Console.WriteLine("save calibration to calibration.txt: " + eeprom.SaveCalibrationToFile("calibration.txt"));
            Console.WriteLine("load it back: " + new EEPromDSO(Read, Write).LoadCalibrationFromFile("calibration.txt"));

            // Backing up before the reset gives RestoreEEPROM the earlier contents to put back.
            // Byte 0x1FF0F lies inside the reset range, so printing it shows the effect of both
            // steps.
            eeprom.BackupEEPROM();
            Console.WriteLine("EEPROM backed up to " + eeprom.GetFileInfo("Backup EEPROM", EEPROM_Memory.EEPromMemory.FileSelection.Latest)[0].FullName);
            Console.WriteLine("reset 0x1FE00..0x1FF7F to 0: " + eeprom.ResetEEPROM(0x1FE00, 0x1FF7F, 0) + ", byte 0x1FF0F = " + Memory[0x1FF0F]);
            eeprom.RestoreEEPROM();
            Console.WriteLine("restored from the backup, byte 0x1FF0F = " + Memory[0x1FF0F]);
            Console.WriteLine("EEPROM access self-test: " + eeprom.ValidateEEPromAccess());
        }
    }
}
