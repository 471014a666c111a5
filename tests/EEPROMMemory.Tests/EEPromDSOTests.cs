/*
 * Exercises the EEPROM calibration store against an in-memory byte array that it reaches only
 * through the Read and Write delegates. Tables and last-used settings written by one EEPromDSO are
 * read back by a fresh instance, so the data must come from memory or from the file that instance
 * is pointed at. Switches make the device fail reads, refuse one write address or alias its
 * addresses.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using EEPromMemoryDSO;
using Xunit;

public class EEPromDSOTests : IDisposable
{
    // A 128 KiB EEPROM in memory, handed in through the two delegates as the library's caller does.
    // With Wraps set it reaches only 64 KiB and wraps the higher addresses, as an old firmware does.
    readonly byte[] memory = Enumerable.Repeat((byte)0xFF, 0x20000).ToArray();
    bool Wraps, Unreadable;
    /// <summary>
    /// uint.MaxValue matches no address the tests write, so no write is refused until a test sets a
    /// real one.
    /// </summary>
    uint Unwritable = uint.MaxValue;
    readonly string folder = Path.Combine(Path.GetTempPath(), "eeprom-tests-" + Guid.NewGuid().ToString("N"));

    public EEPromDSOTests()
    {
        Directory.CreateDirectory(folder);
        // The instances write their files by relative name, so the working directory is moved into
        // the fresh folder.
        Directory.SetCurrentDirectory(folder);
    }

    public void Dispose()
    {
        Directory.SetCurrentDirectory(Path.GetTempPath());
        Directory.Delete(folder, true);
    }

    bool Read(uint address, ref byte[] values, int size)
    {
        // With Wraps set, 0x1FF08 reads from 0xFF08. The bytes are copied even when Unreadable is
        // set; only the returned flag fails.
        Array.Copy(memory, Wraps ? address & 0xFFFF : address, values, 0, size);
        return !Unreadable;
    }

    bool Write(uint address, byte[] values, int size, int start)
    {
        // Refuses a write that runs past the 128 KiB end or past the source array, and any write
        // whose base address is Unwritable. The bytes land at address + start.
        if (address + start + size > memory.Length || start + size > values.Length || address == Unwritable) return false;
        Array.Copy(values, start, memory, (Wraps ? address & 0xFFFF : address) + start, size);
        return true;
    }

    EEPromDSO NewDso(string cacheFile = null)
    {
        // A random file name per instance means no instance sees another's file, so a new instance
        // can only read what is in memory.
        return new EEPromDSO(Read, Write) { path = cacheFile ?? Guid.NewGuid().ToString("N") + ".txt" };
    }

    [Fact]
    public void TablesReadBackFromANewInstanceOnTheSameDevice()
    {
        double[] table = Enumerable.Range(0, 40).Select(i => i / 4.0).ToArray();
        EEPromDSO eeprom = NewDso();
        // One int table is written, and one double table of 40 quarter steps from 0 to 9.75.
        // ElectricalAC_A is never written and must fail on read.
        Assert.True(eeprom.SetArray(CalibrationArrays.Optical_850_A_TIAHigh, new[] { 3, -7, 11 }));
        Assert.True(eeprom.SetArray(CalibrationArrays.ElectricalAC_B, table));

        var ints = new List<int>();
        var doubles = new List<double>();
        Assert.True(NewDso().GetArray(CalibrationArrays.Optical_850_A_TIAHigh, ref ints));
        Assert.True(NewDso().GetArray(CalibrationArrays.ElectricalAC_B, ref doubles));
        Assert.Equal(new[] { 3, -7, 11 }, ints);
        Assert.Equal(table, doubles);
        Assert.False(NewDso().GetArray(CalibrationArrays.ElectricalAC_A, ref doubles));

        // names are 16 bits: 300 and 44 share a low byte and are two tables
        Assert.True(eeprom.SetArray((CalibrationArrays)300, new[] { 300 }));
        Assert.True(eeprom.SetArray((CalibrationArrays)44, new[] { 44 }));
        Assert.True(NewDso().GetArray((CalibrationArrays)300, ref ints));
        Assert.Equal(new[] { 300 }, ints);
    }

    [Fact]
    public void NothingIsStoredUntilTheDeviceCanBeRead()
    {
        EEPromDSO eeprom = NewDso();
        Unreadable = true;
        // A failed device read makes SetArray fail, and the 1 is never stored: the next instance
        // sees 2.
        Assert.False(eeprom.SetArray(CalibrationArrays.Optical_850_Tf, new[] { 1 }));
        Unreadable = false;
        Assert.True(eeprom.SetArray(CalibrationArrays.Optical_850_Tf, new[] { 2 }));
        var values = new List<int>();
        Assert.True(NewDso().GetArray(CalibrationArrays.Optical_850_Tf, ref values));
        Assert.Equal(new[] { 2 }, values);
    }

    [Fact]
    public void EachLastUsedSettingReadsBackItsOwnValue()
    {
        EEPromDSO eeprom = NewDso();
        eeprom.SetSingleValue_LastUsedSettings(LastUsedSettings.PatternLength, 31);
        eeprom.SetSingleValue_LastUsedSettings(LastUsedSettings.LineRate, 25.78125);
        eeprom.SetSingleValue_LastUsedSettings(LastUsedSettings.ClockDivider, 4);
        // PatternLength is written twice. The later 7 must win without disturbing LineRate or
        // ClockDivider, and NumberOfPackets, never set, returns false.
        eeprom.SetSingleValue_LastUsedSettings(LastUsedSettings.PatternLength, 7);

        EEPromDSO copy = NewDso();
        double lineRate = 0, patternLength = 0, clockDivider = 0, packets = 0;
        Assert.True(copy.GetSingleValue_LastUsedSettings(LastUsedSettings.LineRate, ref lineRate));
        Assert.True(copy.GetSingleValue_LastUsedSettings(LastUsedSettings.PatternLength, ref patternLength));
        Assert.True(copy.GetSingleValue_LastUsedSettings(LastUsedSettings.ClockDivider, ref clockDivider));
        Assert.Equal(new[] { 25.78125, 7, 4 }, new[] { lineRate, patternLength, clockDivider });
        Assert.False(copy.GetSingleValue_LastUsedSettings(LastUsedSettings.NumberOfPackets, ref packets));
    }

    [Fact]
    public void GuiSelectionMapsToItsSlot()
    {
        // These are the expected mappings from an electrical flag, an index and a GUI factor to a
        // table slot. With the flag true, BHigh at index 3 still maps to ElectricalAC_A.
        Assert.Equal(CalibrationArrays.Optical_1310_B_TIAHigh, GUI_TO_EEPROM.Combine(false, 3, GUICalibrationFactor.B));
        Assert.Equal(CalibrationArrays.Optical_1550_A_TIAThirdLevel, GUI_TO_EEPROM.Combine(false, 7, GUICalibrationFactor.Tf));
        Assert.Equal(CalibrationArrays.Optical_850_ALow, GUI_TO_EEPROM.Combine(false, 1, GUICalibrationFactor.ALow));
        Assert.Equal(CalibrationArrays.ElectricalAC_A, GUI_TO_EEPROM.Combine(true, 3, GUICalibrationFactor.BHigh));
    }

    [Fact]
    public void CalibrationFileLoadsBackUnlessTheDeviceIsNewer()
    {
        EEPromDSO eeprom = NewDso();
        eeprom.SetArray(CalibrationArrays.Optical_1550_Tx, new[] { 1.5, 2.5 });
        Assert.True(eeprom.SaveCalibrationToFile("calibration.txt"));
        Assert.True(NewDso().LoadCalibrationFromFile("calibration.txt"));

        // With the device erased, the table can only come from the file.
        for (int i = 0; i < memory.Length; i++) memory[i] = 0xFF;
        var values = new List<double>();
        // With memory erased to 0xFF, only the instance given calibration.txt as its file can
        // return the table.
        Assert.True(NewDso("calibration.txt").GetArray(CalibrationArrays.Optical_1550_Tx, ref values));
        Assert.Equal(new[] { 1.5, 2.5 }, values);

        // A file older than the device's calibration date is refused.
        eeprom.SetArray(CalibrationArrays.Optical_1550_Tx, new[] { 1.5 });
        string[] lines = File.ReadAllLines("calibration.txt");
        // The fourth line is replaced with a #Date older than the calibration just written to the
        // device, so loading must fail.
        lines[3] = "#Date = 2001-01-01 00:00:00 0";
        File.WriteAllLines("calibration.txt", lines);
        Assert.False(NewDso().LoadCalibrationFromFile("calibration.txt"));

        // a setting changed after the file was saved dates the device, so the file is refused
        eeprom = NewDso("settings.txt");
        eeprom.SetSingleValue_LastUsedSettings(LastUsedSettings.LineRate, 10);
        lines = File.ReadAllLines("settings.txt");
        lines[3] = "#Date = 2001-01-01 00:00:00 0";
        File.WriteAllLines("settings.txt", lines);
        // Eight fixed bytes are written into device memory at 0x1FF8A before the second LineRate
        // change. The new instance on settings.txt must then return the device's 25, not the
        // file's 10.
        new byte[] { 0xD1, 0x07, 1, 1, 0, 0, 0, 0 }.CopyTo(memory, 0x1FF8A);
        eeprom.SetSingleValue_LastUsedSettings(LastUsedSettings.LineRate, 25);
        double lineRate = 0;
        Assert.True(NewDso("settings.txt").GetSingleValue_LastUsedSettings(LastUsedSettings.LineRate, ref lineRate));
        Assert.Equal(25, lineRate);
    }

    [Fact]
    public void BackupResetRestoreAndAccessSelfTest()
    {
        EEPromDSO eeprom = NewDso();
        eeprom.SetArray(CalibrationArrays.Optical_850_Tf, new[] { 42 });
        eeprom.BackupEEPROM();
        // Reset zeroes 0x1FF00 to 0x1FF7F, which covers the byte at 0x1FF08 holding the
        // Optical_850_Tf value 42. RestoreEEPROM brings it back from the backup.
        Assert.True(eeprom.ResetEEPROM(0x1FF00, 0x1FF7F, 0));
        Assert.Equal(0, memory[0x1FF08]);
        eeprom.RestoreEEPROM();
        Assert.Equal(42, memory[0x1FF08]);
        // The access check leaves the byte at 0x18000 at its erased value 0xFF.
        Assert.True(eeprom.ValidateEEPromAccess());
        Assert.Equal(0xFF, memory[0x18000]);

        // a test area the device does not write fails the check, now and on the next call
        Unwritable = 0x18000;
        eeprom = NewDso();
        Assert.False(eeprom.ValidateEEPromAccess());
        Assert.False(eeprom.ValidateEEPromAccess());
        Assert.False(eeprom.ResetEEPROM(0x18000, 0x18080, 0));
        Unwritable = uint.MaxValue;

        Wraps = true;
        // With addresses above 64 KiB aliased onto lower ones, CheckEEPromAccessValidity must
        // throw a plain Exception.
        Assert.Throws<Exception>(() => NewDso().CheckEEPromAccessValidity());
    }
}
