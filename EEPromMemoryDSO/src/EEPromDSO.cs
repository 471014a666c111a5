/*
 * Reads and writes DSO calibration arrays and last-used settings through the EEPromMemory base
 * class. Callers identify each item by an enum member, and the code casts that member to an int
 * before passing it to the base methods, so each member's numeric value acts as its storage id.
 * GUI_TO_EEPROM turns a GUI selection into a CalibrationArrays member: either an electrical flag
 * or an optical index, plus a calibration factor. The usual flow is GUI selection, then Combine,
 * then EEPromDSO.GetArray or SetArray, then the base call with the int id. Because the ids come
 * from member order, reordering or inserting enum members changes which stored item each name
 * refers to.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace EEPromMemoryDSO
{
    /// <summary>
    /// Adds no state of its own; every member either fixes the device type or converts a typed enum
    /// key to the int key that the base methods take.
    /// </summary>
    public class EEPromDSO : EEPROM_Memory.EEPromMemory
    {
        /// <summary>
        /// Passes both calibration delegates to the base constructor unchanged; this class keeps no
        /// reference to them itself.
        /// </summary>
        public EEPromDSO(EEPROM_Memory.EEPromMemory.GetCalibrationDelegate getCalibration, EEPROM_Memory.EEPromMemory.SetCalibrationDelegate setCalibration)
            : base(getCalibration, setCalibration)
        { }

        /// <summary>
        /// Always reports DSO, whatever data has been stored through this instance.
        /// </summary>
        public override EEPROM_Memory.DeviceType DeviceType
        {
            get { return EEPROM_Memory.DeviceType.DSO; }
        }

        /// <summary>
        /// The array id is the enum's underlying int; for example, Optical_850_A_TIAThirdLevel
        /// becomes 35. The bool result is whatever the base SetArray returns, unchanged.
        /// </summary>
        public bool SetArray<T>(CalibrationArrays arrName, T[] arrayContent)
        {
            return base.SetArray<T>((int)arrName, arrayContent);
        }
        /// <summary>
        /// Passes the caller's list by ref straight to the base GetArray, so any filling or
        /// replacing of that list happens there; the int id comes from the same cast as in
        /// SetArray.
        /// </summary>
        public bool GetArray<T>(CalibrationArrays arrName, ref List<T> ArrayValues)
        {
            return base.GetArray<T>((int)arrName, ref ArrayValues);
        }

        /// <summary>
        /// Values are always stored as double under group LastUsedSettings_int (0), using the
        /// setting's enum value as the index within the group. For example, ClockDivider is stored
        /// at group 0, index 2.
        /// </summary>
        public bool SetSingleValue_LastUsedSettings(LastUsedSettings varName, double SingleData)
        {
            return base.SetSingleValue<double>((int)SingleDataVarGroup.LastUsedSettings_int, (int)varName, SingleData);
        }
        /// <summary>
        /// Reads with the same group and index pair that SetSingleValue_LastUsedSettings writes, so
        /// a value saved under one LastUsedSettings name is read back only under that same name.
        /// </summary>
        public bool GetSingleValue_LastUsedSettings(LastUsedSettings varName, ref double SingleValue)
        {
            return base.GetSingleValue<double>((int)SingleDataVarGroup.LastUsedSettings_int, (int)varName, ref SingleValue);
        }
    }

    /// <summary>
    /// Maps GUI choices to CalibrationArrays members using switch logic alone; it has no state and
    /// never touches the memory object.
    /// </summary>
    public static class GUI_TO_EEPROM
    {
        /// <summary>
        /// The electrical flag takes priority, so the optical index is ignored when isElectrical is
        /// true. Indices 0 to 7 map in order onto the optical GUIConnectionType members. Any other
        /// value, such as 8, -1 or 100, falls through to Optical_1550_TIALow. For example, index 5
        /// gives Optical_1310_TIALow.
        /// </summary>
        static GUIConnectionType GetCalType(bool isElectrical, int opticalWavelength)
        {
            if (isElectrical) return GUIConnectionType.ElectricalAC;
            else
                switch (opticalWavelength)
                {
                    case 0: return GUIConnectionType.Optical_850_TIAHigh;
                    case 1: return GUIConnectionType.Optical_850_TIAThirdLevel;
                    case 2: return GUIConnectionType.Optical_850_TIALow;
                    case 3: return GUIConnectionType.Optical_1310_TIAHigh;
                    case 4: return GUIConnectionType.Optical_1310_TIAThirdLevel;
                    case 5: return GUIConnectionType.Optical_1310_TIALow;
                    case 6: return GUIConnectionType.Optical_1550_TIAHigh;
                    case 7: return GUIConnectionType.Optical_1550_TIAThirdLevel;
                }

                return GUIConnectionType.Optical_1550_TIALow;
        }

        /// <summary>
        /// Convenience overload that first resolves the electrical flag or optical index with
        /// GetCalType, then applies the same factor mapping as the other overload.
        /// </summary>
        public static CalibrationArrays Combine(bool isElectrical, int opticalWavelength, GUICalibrationFactor GUICalibrationFactor)
        {
            return Combine(GetCalType(isElectrical, opticalWavelength), GUICalibrationFactor);
        }
        /// <summary>
        /// For each optical connection, B selects the B array for that TIA level. AHigh, ALow,
        /// BHigh and BLow select one shared array per wavelength whatever the TIA level. A, Tf and
        /// Tx all fall to the default case and select the A array for that TIA level; for example,
        /// Optical_1310_TIAThirdLevel with Tf gives Optical_1310_A_TIAThirdLevel. Combine never
        /// returns the RateBoundaries, Tf or Tx arrays, so those can only be reached by passing the
        /// enum member directly.
        /// </summary>
        public static CalibrationArrays Combine(GUIConnectionType GUIConnectionType, GUICalibrationFactor GUICalibrationFactor)
        {
            switch (GUIConnectionType)
            {
                case EEPromMemoryDSO.GUIConnectionType.Optical_850_TIAHigh:
                    switch (GUICalibrationFactor)
                    {
                        case EEPromMemoryDSO.GUICalibrationFactor.B:
                            return CalibrationArrays.Optical_850_B_TIAHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.AHigh:
                            return CalibrationArrays.Optical_850_AHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.ALow:
                            return CalibrationArrays.Optical_850_ALow;
                        case EEPromMemoryDSO.GUICalibrationFactor.BHigh:
                            return CalibrationArrays.Optical_850_BHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.BLow:
                            return CalibrationArrays.Optical_850_BLow;
                        default:
                            return CalibrationArrays.Optical_850_A_TIAHigh;
                    }
                case EEPromMemoryDSO.GUIConnectionType.Optical_850_TIAThirdLevel:
                    switch (GUICalibrationFactor)
                    {
                        case EEPromMemoryDSO.GUICalibrationFactor.B:
                            return CalibrationArrays.Optical_850_B_TIAThirdLevel;
                        case EEPromMemoryDSO.GUICalibrationFactor.AHigh:
                            return CalibrationArrays.Optical_850_AHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.ALow:
                            return CalibrationArrays.Optical_850_ALow;
                        case EEPromMemoryDSO.GUICalibrationFactor.BHigh:
                            return CalibrationArrays.Optical_850_BHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.BLow:
                            return CalibrationArrays.Optical_850_BLow;
                        default:
                            return CalibrationArrays.Optical_850_A_TIAThirdLevel;
                    }
                case EEPromMemoryDSO.GUIConnectionType.Optical_850_TIALow:
                    switch (GUICalibrationFactor)
                    {

                        case EEPromMemoryDSO.GUICalibrationFactor.B:
                            return CalibrationArrays.Optical_850_B_TIALow;
                        case EEPromMemoryDSO.GUICalibrationFactor.AHigh:
                            return CalibrationArrays.Optical_850_AHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.ALow:
                            return CalibrationArrays.Optical_850_ALow;
                        case EEPromMemoryDSO.GUICalibrationFactor.BHigh:
                            return CalibrationArrays.Optical_850_BHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.BLow:
                            return CalibrationArrays.Optical_850_BLow;
                        default:
                            return CalibrationArrays.Optical_850_A_TIALow;
                    }
                case EEPromMemoryDSO.GUIConnectionType.Optical_1310_TIAHigh:
                    switch (GUICalibrationFactor)
                    {
                        case EEPromMemoryDSO.GUICalibrationFactor.B:
                            return CalibrationArrays.Optical_1310_B_TIAHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.AHigh:
                            return CalibrationArrays.Optical_1310_AHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.ALow:
                            return CalibrationArrays.Optical_1310_ALow;
                        case EEPromMemoryDSO.GUICalibrationFactor.BHigh:
                            return CalibrationArrays.Optical_1310_BHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.BLow:
                            return CalibrationArrays.Optical_1310_BLow;
                        default:
                            return CalibrationArrays.Optical_1310_A_TIAHigh;
                    }
                case EEPromMemoryDSO.GUIConnectionType.Optical_1310_TIAThirdLevel:
                    switch (GUICalibrationFactor)
                    {
                        case EEPromMemoryDSO.GUICalibrationFactor.B:
                            return CalibrationArrays.Optical_1310_B_TIAThirdLevel;
                        case EEPromMemoryDSO.GUICalibrationFactor.AHigh:
                            return CalibrationArrays.Optical_1310_AHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.ALow:
                            return CalibrationArrays.Optical_1310_ALow;
                        case EEPromMemoryDSO.GUICalibrationFactor.BHigh:
                            return CalibrationArrays.Optical_1310_BHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.BLow:
                            return CalibrationArrays.Optical_1310_BLow;
                        default:
                            return CalibrationArrays.Optical_1310_A_TIAThirdLevel;
                    }
                case EEPromMemoryDSO.GUIConnectionType.Optical_1310_TIALow:
                    switch (GUICalibrationFactor)
                    {
                        case EEPromMemoryDSO.GUICalibrationFactor.B:
                            return CalibrationArrays.Optical_1310_B_TIALow;
                        case EEPromMemoryDSO.GUICalibrationFactor.AHigh:
                            return CalibrationArrays.Optical_1310_AHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.ALow:
                            return CalibrationArrays.Optical_1310_ALow;
                        case EEPromMemoryDSO.GUICalibrationFactor.BHigh:
                            return CalibrationArrays.Optical_1310_BHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.BLow:
                            return CalibrationArrays.Optical_1310_BLow;
                        default:
                            return CalibrationArrays.Optical_1310_A_TIALow;
                    }
                case EEPromMemoryDSO.GUIConnectionType.Optical_1550_TIAHigh:
                    switch (GUICalibrationFactor)
                    {
                        case EEPromMemoryDSO.GUICalibrationFactor.B:
                            return CalibrationArrays.Optical_1550_B_TIAHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.AHigh:
                            return CalibrationArrays.Optical_1550_AHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.ALow:
                            return CalibrationArrays.Optical_1550_ALow;
                        case EEPromMemoryDSO.GUICalibrationFactor.BHigh:
                            return CalibrationArrays.Optical_1550_BHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.BLow:
                            return CalibrationArrays.Optical_1550_BLow;
                        default:
                            return CalibrationArrays.Optical_1550_A_TIAHigh;
                    }
                case EEPromMemoryDSO.GUIConnectionType.Optical_1550_TIAThirdLevel:
                    switch (GUICalibrationFactor)
                    {
                        case EEPromMemoryDSO.GUICalibrationFactor.B:
                            return CalibrationArrays.Optical_1550_B_TIAThirdLevel;
                        case EEPromMemoryDSO.GUICalibrationFactor.AHigh:
                            return CalibrationArrays.Optical_1550_AHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.ALow:
                            return CalibrationArrays.Optical_1550_ALow;
                        case EEPromMemoryDSO.GUICalibrationFactor.BHigh:
                            return CalibrationArrays.Optical_1550_BHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.BLow:
                            return CalibrationArrays.Optical_1550_BLow;
                        default:
                            return CalibrationArrays.Optical_1550_A_TIAThirdLevel;
                    }
                case EEPromMemoryDSO.GUIConnectionType.Optical_1550_TIALow:
                    switch (GUICalibrationFactor)
                    {
                        case EEPromMemoryDSO.GUICalibrationFactor.B:
                            return CalibrationArrays.Optical_1550_B_TIALow;
                        case EEPromMemoryDSO.GUICalibrationFactor.AHigh:
                            return CalibrationArrays.Optical_1550_AHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.ALow:
                            return CalibrationArrays.Optical_1550_ALow;
                        case EEPromMemoryDSO.GUICalibrationFactor.BHigh:
                            return CalibrationArrays.Optical_1550_BHigh;
                        case EEPromMemoryDSO.GUICalibrationFactor.BLow:
                            return CalibrationArrays.Optical_1550_BLow;
                        default:
                            return CalibrationArrays.Optical_1550_A_TIALow;
                    }
            }
            // Reached for ElectricalAC and for any connection value not matched above. Only factor
            // B gives ElectricalAC_B; every other factor, including AHigh and Tf, gives
            // ElectricalAC_A.
            switch (GUICalibrationFactor)
            {
                case EEPromMemoryDSO.GUICalibrationFactor.B:
                    return CalibrationArrays.ElectricalAC_B;
                default:
                    return CalibrationArrays.ElectricalAC_A;
            }
        }
    }

    /// <summary>
    /// Members number from 0 with no gaps: the electrical block is 0 to 3, 850 nm is 4 to 13, 1310
    /// nm is 14 to 23, 1550 nm is 24 to 34 including Tx, and the TIAThirdLevel entries are 35 to
    /// 40. These ints are the array ids used by EEPromDSO.SetArray and GetArray, so a member
    /// inserted anywhere but the end shifts every id after it.
    /// </summary>
    [Serializable]
    public enum CalibrationArrays
    {
        [EnumMember]
        RateBoundaries_Electrical = 0,
        [EnumMember]
        ElectricalAC_A,
        [EnumMember]
        ElectricalAC_B,
        [EnumMember]
        ElectricalAC_Tf,

        [EnumMember]
        RateBoundaries_Optical_850,
        [EnumMember]
        Optical_850_A_TIAHigh,
        [EnumMember]
        Optical_850_B_TIAHigh,
        [EnumMember]
        Optical_850_A_TIALow,
        [EnumMember]
        Optical_850_B_TIALow,
        [EnumMember]
        Optical_850_AHigh,
        [EnumMember]
        Optical_850_ALow,
        [EnumMember]
        Optical_850_BHigh,
        [EnumMember]
        Optical_850_BLow,
        [EnumMember]
        Optical_850_Tf,

        [EnumMember]
        RateBoundaries_Optical_1310,
        [EnumMember]
        Optical_1310_A_TIAHigh,
        [EnumMember]
        Optical_1310_B_TIAHigh,
        [EnumMember]
        Optical_1310_A_TIALow,
        [EnumMember]
        Optical_1310_B_TIALow,
        [EnumMember]
        Optical_1310_AHigh,
        [EnumMember]
        Optical_1310_ALow,
        [EnumMember]
        Optical_1310_BHigh,
        [EnumMember]
        Optical_1310_BLow,
        [EnumMember]
        Optical_1310_Tf,

        [EnumMember]
        RateBoundaries_Optical_1550,
        [EnumMember]
        Optical_1550_A_TIAHigh,
        [EnumMember]
        Optical_1550_B_TIAHigh,
        [EnumMember]
        Optical_1550_A_TIALow,
        [EnumMember]
        Optical_1550_B_TIALow,
        [EnumMember]
        Optical_1550_AHigh,
        [EnumMember]
        Optical_1550_ALow,
        [EnumMember]
        Optical_1550_BHigh,
        [EnumMember]
        Optical_1550_BLow,
        [EnumMember]
        Optical_1550_Tf,
        [EnumMember]
        Optical_1550_Tx,

        /// <summary>
        /// The TIAThirdLevel arrays sit after Optical_1550_Tx rather than inside their wavelength
        /// blocks, which leaves ids 0 to 34 unchanged.
        /// </summary>
        [EnumMember]
        Optical_850_A_TIAThirdLevel,
        [EnumMember]
        Optical_850_B_TIAThirdLevel,
        [EnumMember]
        Optical_1310_A_TIAThirdLevel,
        [EnumMember]
        Optical_1310_B_TIAThirdLevel,
        [EnumMember]
        Optical_1550_A_TIAThirdLevel,
        [EnumMember]
        Optical_1550_B_TIAThirdLevel,
    }
    /// <summary>
    /// Tf and Tx have no case of their own in Combine, so for every connection type they resolve to
    /// the matching A array.
    /// </summary>
    public enum GUICalibrationFactor
    {
        A,B,Tf,Tx,
             AHigh, ALow, BHigh, BLow
    }
    /// <summary>
    /// Each optical member's value is one more than the optical index GetCalType maps to it; for
    /// example, index 0 gives Optical_850_TIAHigh, which is 1, and Optical_1550_TIALow (9) is the
    /// fallback. Changing this order does not change GetCalType, which names the members
    /// explicitly.
    /// </summary>
    public enum GUIConnectionType
    {
        ElectricalAC,
        Optical_850_TIAHigh,
        Optical_850_TIAThirdLevel,
        Optical_850_TIALow,
        Optical_1310_TIAHigh,
        Optical_1310_TIAThirdLevel,
        Optical_1310_TIALow,
        Optical_1550_TIAHigh,
        Optical_1550_TIAThirdLevel,
        Optical_1550_TIALow,
    }

    /// <summary>
    /// Values 0 to 4 are the indices within the LastUsedSettings_int group, so reordering these
    /// members would make saved settings load under different names.
    /// </summary>
    public enum LastUsedSettings
    {
        LineRate = 0,
        PatternLength,
        ClockDivider,
        NumberOfPackets,
        InputClockTargetLoopBW
    };


    /// <summary>
    /// This enum helps to find the single data member
    /// Add new values at the end of the enum, otherwise you will need to update all the calibration files!
    /// </summary>
    public enum SingleDataVarGroup
    {
        /// <summary>
        /// The only group so far; its value 0 is the group id that both LastUsedSettings accessors
        /// pass to the base.
        /// </summary>
        LastUsedSettings_int = 0
    }
 }
