/*
 * Stores typed calibration values and arrays in an EEPROM as 128-byte packets, reaching the
 * hardware only through the two delegates given to the constructor. A main header packet at
 * 0x1FF80 holds a version, the lowest address allowed, the current top of allocated memory and the
 * date of the last write. Data packets are allocated downward from the header, one 128-byte step
 * at a time. Each protected Set and Get method first calls InitializeEEprom, which fills the
 * memoryHighAddress cache from the calibration file at path or, failing that, from the EEPROM, and
 * then writes that file. Shared fields such as PacketHeaderByte, dataTypeSize and
 * NumberOfVariables carry state from each public step into the packet builders, so SetPacketHeader
 * must run after IsArray is set. Whole-memory backups, restores and an access test go through CSV
 * files under the working directory.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Data;
using System.Runtime.InteropServices;
using System.Linq.Expressions;

namespace EEPROM_Memory
{
    /// <summary>
    /// Subclasses supply DeviceType and set ChannelNumber; both go into the first byte of each data
    /// packet, so lookups find packets written with the same device type and channel.
    /// </summary>
    public abstract class EEPromMemory
    {
        /// <summary>
        /// Every packet, the main header included, is 128 bytes; allocation steps and the
        /// whole-memory scans move in this unit.
        /// </summary>
        private const int PACKET_SIZE = 128;
        /// <summary>
        /// Rebuilt by SetPacketHeader before each lookup; it is both the key compared with byte 0
        /// of cached packets and the value the packet builders write there.
        /// </summary>
        private byte PacketHeaderByte = 0;
        /// <summary>
        /// Byte size of the current call's value type, from Marshal.SizeOf; a single-value slot is
        /// this many bytes plus one name byte.
        /// </summary>
        private int dataTypeSize = DATE_NBYTES;
        /// <summary>
        /// Working copy of the main header; after initialization it is the same array as the cached
        /// header packet, so header updates also change what SaveCalibrationToFile writes.
        /// </summary>
        private byte[] MainHeaderPacket = new byte[PACKET_SIZE];
        /// <summary>
        /// While true, ValidateEEPromAccess returns at once without running the test again.
        /// </summary>
        private bool EEPromAccessValidated = false;
        /// <summary>
        /// Set once the cache is filled; while false, each Set or Get call tries to load again.
        /// </summary>
        private bool EEPromInitialized = false;
        /// <summary>
        /// Selects how LoadEEpromPacket reads: true reads each packet's first bytes and then only
        /// its used bytes; false reads whole packets.
        /// </summary>
        private bool iscoherent = true;
        /// <summary>
        /// The header date is eight bytes: a two-byte year, then month, day, hour, minute, second
        /// and a DST flag. LoadEEpromPacket also uses this value as the element size when it
        /// estimates how many bytes a packet uses.
        /// </summary>
        private const int DATE_NBYTES = 8;
        /// <summary>
        /// The '#Date' field is parsed as 21 characters right after '=' (the date padded by one
        /// space on each side), and the DST digit sits 22 characters after '='.
        /// </summary>
        private const int DATE_SIZE = 22;
        /// <summary>
        /// Calibration file read and written by the first Set or Get call, so it has to be set
        /// before then.
        /// </summary>
        public string path = "";
        /// <summary>
        /// Packets read by LoadMemory, keyed by start address.
        /// </summary>
        Dictionary<uint, byte[]> memoryCache = new Dictionary<uint, byte[]>();
        /// <summary>
        /// Cache of the header and every allocated data packet, keyed by start address, each value
        /// a 128-byte array; lookups, updates and the calibration file all go through it.
        /// </summary>
        Dictionary<uint, byte[]> memoryHighAddress = new Dictionary<uint, byte[]>();
        /// <summary>
        /// First folder level under the working directory for the backup CSV folders.
        /// </summary>
        private string IP;
        /// <summary>
        /// Start address of the lowest allocated packet; the next packet goes 128 bytes below it.
        /// It equals MainHeaderStartingAddress while no data packet exists.
        /// </summary>
        private uint DynamicTopAddress = 0x1FFFF;  /*131071*/
        /// <summary>
        /// The main header occupies the top 128 bytes, 0x1FF80 to 0x1FFFF.
        /// </summary>
        private uint MainHeaderStartingAddress = 0x1FF80; /*130944*/
        /// <summary>
        /// Stored in header bytes 0 and 1; the calibration file prints only byte 0 of it.
        /// </summary>
        private const ushort CALIBRATION_VERSION = 2;
        private byte[] ReservedBytes = new byte[3];
        /// <summary>
        /// Allocation floor. Tops from 0x1FF00 down to 0x15000 are allowed, which is (0x1FF00 -
        /// 0x15000) / 0x80 + 1 = 351 data packets.
        /// </summary>
        private const uint MinimumTopAddressAllowed = 0x15000; /*86016*/

        /// <summary>
        /// Reads a byte count from an EEPROM address into the buffer passed by ref; each caller
        /// here treats a false return as a failed read.
        /// </summary>
        public delegate bool GetCalibrationDelegate(uint startAddress, ref byte[] calibrationValues, int packetContentSize = PACKET_SIZE);
        /// <summary>
        /// Writes a byte count from the array to an EEPROM address; the main-header updates pass
        /// startIndx 6 or 10 together with the length of the header part they change.
        /// </summary>
        public delegate bool SetCalibrationDelegate(uint startAddress, byte[] calibrationValues, int packetContentSize = PACKET_SIZE, int startIndx = 0);
        private GetCalibrationDelegate GetCalibration;
        private SetCalibrationDelegate SetCalibration;

        /// <summary>
        /// All EEPROM access in the class goes through these two delegates; nothing is read or
        /// written until a Set, Get, backup, reset or validation call.
        /// </summary>
        public EEPromMemory(GetCalibrationDelegate getCalibration, SetCalibrationDelegate setCalibration)
        {
            GetCalibration = getCalibration;
            SetCalibration = setCalibration;
        }

        /// <summary>
        /// Bit positions in a data packet's first byte; LoadEEpromPacket reads bit 7 to tell an
        /// array packet from a single-value packet.
        /// </summary>
        private enum PacketHeaderBits
        {
            DeviceType = 0,
            ChannelNumber_LSB = 6,
            IsArray = 7
        }

        /// <summary>
        /// Array packet layout: header byte at 0, a 16-bit name at 1 and 2, the 16-bit total
        /// element count at 3 and 4, and content from index 8. Bytes 5 to 7 are left zero, so 120
        /// content bytes fit.
        /// </summary>
        public enum ArrayContent
        {
            PacketHeaderIndex = 0,
            NameIndex = 1,
            SizeIndex = 3,
            ContentIndex = 8
        }
        /// <summary>
        /// Single-value packet layout: header byte, group byte, number of used slots, then slots
        /// from index 3, each holding a name byte followed by the value bytes.
        /// </summary>
        public enum SingleContent
        {
            PacketHeader = 0,
            GroupAddress = 1,
            NumberOfVariables = 2,
            NameStartingAddress = 3,
            DataStartingAddress = 4
           
        }
        /// <summary>
        /// Passes the scan range and the packet layout offsets to LoadEEpromPacket; startAddress is
        /// the highest packet read and endAddress the lowest.
        /// </summary>
        public struct EEPromParam
        {
            public uint startAddress;
            public uint endAddress;
            public uint MainHeaderStartingAddress;
            public uint packetSize;
            public int headerInfoSize;
            public int PacketHeaderIdx;
            public int IsArrayBit;
            public int NbrOfVariablesIdx;
            public int SizeIndex;
            public int ArrayHeaderSize;
            public int SingleDataHeaderSize;
        }
        /// <summary>
        /// Main header offsets: version 0 to 1, minimum address 2 to 5, top address 6 to 9, date 10
        /// to 17, reserved from 18. InitializeEEprom reads the first 18 bytes, everything except
        /// the reserved part.
        /// </summary>
        private enum MainHeaderContentIndex
        {
            CalibrationVersion = 0,
            MinimumStartingAddressAllowed = 0x2,
            DynamicStartingAddress = 0x6,
            CalibrationYearAddress = 0xA,
            CalibrationMonthAddress = 0xC,
            CalibrationDayAddress = 0xD,
            CalibrationHourAddress = 0xE,
            CalibrationMinuteAddress = 0xF,
            CalibrationSecondAddress = 0x10,
            CalibrationDSTAddress = 0x11,
            ReservedAddress = 0x12
        }

        /// <summary>
        /// Writes a fresh header for an empty layout. The version and minimum address go out first
        /// as 6 bytes. The top address is then set equal to the header's own address, so no data
        /// packet exists. Last comes the current date.
        /// </summary>
        private void SetMainHeader()
        {           
            MainHeaderPacket = new byte[PACKET_SIZE];

            byte[] calibrationVersionInBytes = BitConverter.GetBytes(CALIBRATION_VERSION);
            for (int k = 0; k < calibrationVersionInBytes.Length; k++)
                MainHeaderPacket[k] = calibrationVersionInBytes[k];

            byte[] minimumTopAddressAllowedInBytes = BitConverter.GetBytes(MinimumTopAddressAllowed);

            for (int k = 0; k < minimumTopAddressAllowedInBytes.Length; k++)
                MainHeaderPacket[2 + k] = minimumTopAddressAllowedInBytes[k];

            // With the top at the header address, the next allocation lands at 0x1FF00.
            // InitializeEEprom's scan from 0x1FF00 down to 0x1FF80 then reads nothing.
            DynamicTopAddress = MainHeaderStartingAddress;
           SetCalibration(MainHeaderStartingAddress, MainHeaderPacket, 6);
            
            UpdateDynamicTopAddress();
            
            UpdateCalibrationDate();
        }
        

        /// <summary>
        /// Copies DynamicTopAddress into header bytes 6 to 9 and writes those 4 bytes. It throws
        /// once the top has dropped below the floor; for example, moving down from 0x15000 gives
        /// 0x14F80, which throws.
        /// </summary>
        private void UpdateDynamicTopAddress()
        {
            if (DynamicTopAddress < MinimumTopAddressAllowed) throw new Exception("No more memory available in EEProm");
            byte[] DynamicTopAddressInBytes = BitConverter.GetBytes(DynamicTopAddress);
            for (int k = 0; k < DynamicTopAddressInBytes.Length; k++)
                MainHeaderPacket[6 + k] = DynamicTopAddressInBytes[k];
            
            bool isTopAddressDynamicUpdated = SetCalibration(MainHeaderStartingAddress, MainHeaderPacket, DynamicTopAddressInBytes.Length, 6);
           
        }
      
        /// <summary>
        /// Builds the key from DeviceType, IsArray and ChannelNumber as they are at call time, so
        /// IsArray must be set first. The first mask keeps bits 2 to 7 before the device type is
        /// OR-ed in. The second mask keeps bits 0, 1 and 7 before the channel value from
        /// ReverseBits is OR-ed in.
        /// </summary>
        private void SetPacketHeader()
        {
            PacketHeaderByte = 0;
            
            PacketHeaderByte = (byte)((PacketHeaderByte & 0b11111100) | (int)this.DeviceType);

            BitManipulation.SetClearBitValue(ref PacketHeaderByte, (int)PacketHeaderBits.IsArray, IsArray);

            PacketHeaderByte = (byte)((PacketHeaderByte & 0b10000011) | BitManipulation.ReverseBits((byte)ChannelNumber, 7));
        }

        /// <summary>
        /// Supplied by each subclass; it goes into the low bits of the header byte.
        /// </summary>
        public abstract DeviceType DeviceType {get; }

        private bool _isArray;
        /// <summary>
        /// Set by each Set or Get method before SetPacketHeader; it decides bit 7 of the header
        /// byte.
        /// </summary>
        public bool IsArray
        {
            get { return _isArray; }
            set { _isArray = value; }
        }
       
        private ushort _channelNumber;
        /// <summary>
        /// Part of every packet key, so changing it between a Set and a Get makes the Get look for
        /// other packets.
        /// </summary>
        public ushort ChannelNumber
        {
            get { return _channelNumber; }
            set 
            {
                _channelNumber = value;
            }
        }

        /// <summary>
        /// Content bytes per array packet: 128 minus the 8-byte array header. For example, 50
        /// floats are 200 bytes, split into chunks of 120 and 80, which takes two packets.
        /// </summary>
        public const int arrayContentSizeLimit = 120;
        private ushort _arraySize;
        /// <summary>
        /// Total element count of the whole array, stored in each of its packets, not a per-packet
        /// count.
        /// </summary>
        public ushort ArraySize
        {
            get { return _arraySize; }
            set { _arraySize = value; }
        }

        private ushort _ArrayName;
        /// <summary>
        /// Written into bytes 1 and 2 of each array packet by GetArrayPacket.
        /// </summary>
        public ushort ArrayName
        {
            get { return _ArrayName; }
            set { _ArrayName = value; }
        }

        private byte _varGroup;

        /// <summary>
        /// Group byte written at index 1 of single-value packets; packets are matched on it
        /// together with the header byte.
        /// </summary>
        public byte VarGroup
        {
            get { return _varGroup; }
            set { _varGroup = value; }
        }
        private byte _varName;

        /// <summary>
        /// Name byte that GetSinglePacket writes in front of the value in a slot.
        /// </summary>
        public byte VarName
        {
            get { return _varName; }
            set { _varName = value; }
        }
        private byte _numberOfVariables;

        /// <summary>
        /// Used-slot count of the single-value packet being updated; SetSingleValue leaves it at
        /// the count that goes into byte 2 and that sizes the write.
        /// </summary>
        public byte NumberOfVariables
        {
            get { return _numberOfVariables; }
            set {
                _numberOfVariables = value ;
            }
        }
        private int _singleDataType;

        public int SingleDataType
        {
            get { return _singleDataType; }
            set
            {
                _singleDataType = value;
            }
        }

        /// <summary>
        /// Stores an array under a 16-bit name as a chain of packets. It reuses the packets already
        /// cached for that name and allocates new ones below DynamicTopAddress when the array
        /// grows. It returns false if initialization fails or any packet write fails, and it
        /// updates the date only when all writes succeed.
        /// </summary>
        protected bool SetArray<T>(int arrName, T[] arrayContent)
        {
            
            if (InitializeEEprom() == true)
            {
            IsArray = true;
            SetPacketHeader();
                ArrayName = (ushort)arrName;           
                // The total length is stored in 16 bits, so an array has to stay within 65535
                // elements.
                ArraySize = (ushort)arrayContent.Length;
            byte[] arrayBytes = BitManipulation.ConvertToBytes(arrayContent);
            
            // Existing packets for this array are matched by header byte and by the 16-bit name,
            // and are taken from the highest address down. That is the same order
            // in which new chunks are allocated, so chunk k always goes back to the same packet.
            List<KeyValuePair<uint, byte[]>> arrayAddressList = memoryHighAddress
                .Where(d => (d.Value.First() == PacketHeaderByte && BitConverter.ToUInt16(d.Value, (int)ArrayContent.NameIndex) == arrName))
                .OrderByDescending(d => d.Key).ToList();
            
            //Spliting bytes array of size [arrayMaxlength] each
            List<List<byte>> splittedLists = BitManipulation.SplitBytes(arrayBytes, arrayContentSizeLimit);
            bool isArraySet = true;

            //if arrayContent size is 0 then store 0 in all locations in eeprom
            if (arrayContent.Length == 0)
            {
                // An empty array zeroes every packet it had, both in the EEPROM and in the cache.
                // A zeroed packet no longer has this header byte, so a later GetArray for the name
                // finds nothing and returns false.
                foreach (KeyValuePair<uint, byte[]> arrayAddress in arrayAddressList)
                {
                    isArraySet &= SetCalibration(arrayAddress.Key, new byte[PACKET_SIZE], PACKET_SIZE);
                    memoryHighAddress[arrayAddress.Key] = new byte[PACKET_SIZE];
                }
            }
            else
            {
                // Chunk k goes into the k-th existing packet, highest first, and extra packets are
                // allocated only when the array now needs more. Packets beyond the new chunk count
                // keep their old bytes; GetArray's Take with the new total from the first packet
                // drops those values.
                for (int k = 0; k < splittedLists.Count; k++)
                {
                    // Each packet gets the header byte, name and total size, then this chunk's
                    // bytes from index 8.
                    byte[] arrayInBytes = GetArrayPacket(splittedLists[k].ToArray());
                    if (arrayAddressList.Count <= k)
                    {
                        // Moving down by 128 before storing puts the new packet just under the
                        // lowest one; for example, a top of 0x1FF80 gives a first data packet at
                        // 0x1FF00.
                        DynamicTopAddress -= PACKET_SIZE;
                        memoryHighAddress[DynamicTopAddress] = arrayInBytes;
                        arrayAddressList.Add(new KeyValuePair<uint, byte[]>(DynamicTopAddress, arrayInBytes));
                        // The new top goes into header bytes 6 to 9 right after each allocation,
                        // so the stored top stays in step with the cache.
                        UpdateDynamicTopAddress();
                    }
                    else
                    {
                        memoryHighAddress[arrayAddressList[k].Key] = arrayInBytes;
                    }
                    // The write length is the header plus this chunk's bytes, at most PACKET_SIZE.
                    isArraySet &= SetCalibration(arrayAddressList[k].Key, memoryHighAddress[arrayAddressList[k].Key], (int)ArrayContent.ContentIndex + splittedLists[k].Count);
                }
            }
            if (isArraySet == true) UpdateCalibrationDate(); 
            return isArraySet;
            }
            else return false;
           
        }
        /// <summary>
        /// Builds a new 128-byte packet from PacketHeaderByte, ArrayName and ArraySize, so all
        /// three must be set first. The bytes after the chunk stay zero; for the last chunk
        /// GetArray reads that padding as extra values, which Take then removes.
        /// </summary>
        private byte[] GetArrayPacket(byte[] arrayContent)
        {
            byte[] arrayPacketContent = new byte[PACKET_SIZE];

            arrayPacketContent[(int)ArrayContent.PacketHeaderIndex] = PacketHeaderByte;
            // BitConverter writes the name and size in the machine's byte order, while
            // LoadEEpromPacket reads the size low byte first; the two agree on a little-endian
            // machine.
            byte[] ArrayNameInBytes = BitConverter.GetBytes(ArrayName);
            for (int k = 0; k < ArrayNameInBytes.Length; k++)
                arrayPacketContent[(int)ArrayContent.NameIndex + k] = ArrayNameInBytes[k];

            byte[] ArraySizeInBytes = BitConverter.GetBytes(ArraySize);
            for (int k = 0; k < ArraySizeInBytes.Length; k++)
                arrayPacketContent[(int)ArrayContent.SizeIndex + k] = ArraySizeInBytes[k];

            for (int k = 0; k < arrayContent.Length; k++)
                arrayPacketContent[(int)ArrayContent.ContentIndex + k] = arrayContent[k];

            return arrayPacketContent;
        }

        /// <summary>
        /// Reads back an array stored by SetArray. It finds the packets by header byte and name,
        /// highest first, splits each packet's content from index 8 into elements of the size of T,
        /// and joins them. ArrayValues is replaced only when packets are found; otherwise it is
        /// left as passed and false is returned.
        /// </summary>
        protected bool GetArray<T>(int ArrayName, ref List<T> ArrayValues)
        {

            if (InitializeEEprom() == true)
            {
                IsArray = true;
                SetPacketHeader();

                // The element size comes from T, so T must have the size the array was stored
                // with; any other size splits the bytes on other boundaries.
                dataTypeSize = Marshal.SizeOf(default(T));
                List<byte> ArrayBytes = new List<byte>();
                List<uint> SavedArraysAddress = new List<uint>();
                List<T> tempArrayValues = new List<T>();
                
                List<KeyValuePair<uint, byte[]>> arrayAddressList = memoryHighAddress
                    .Where(d => (d.Value.First() == PacketHeaderByte && BitConverter.ToUInt16(d.Value, (int)ArrayContent.NameIndex) == ArrayName))
                    .OrderByDescending(d => d.Key).ToList();

               
                if (arrayAddressList.Count != 0)
                {
                    IsArray = BitManipulation.GetBitValue(arrayAddressList.First().Value.First(), (int)PacketHeaderBits.IsArray);
                    ArrayName = BitConverter.ToUInt16(arrayAddressList.First().Value, (int)ArrayContent.NameIndex);
                    // The total count is read from the highest packet, which holds chunk 0 and is
                    // rewritten by every non-empty SetArray.
                    ArraySize = BitConverter.ToUInt16(arrayAddressList.First().Value, (int)ArrayContent.SizeIndex);

                    foreach (KeyValuePair<uint, byte[]> arrayAddress in arrayAddressList)
                    {
                        // Every packet contributes its whole 120-byte content area. For doubles
                        // that is 120 / 8 = 15 values per packet, so a 20-element array yields 30
                        // values from two packets.
                        List<List<byte>> arrayContent = BitManipulation.SplitBytes(arrayAddress.Value.Skip((int)ArrayContent.ContentIndex).ToArray(), dataTypeSize);
                        tempArrayValues = tempArrayValues.Concat(BitManipulation.ConvertBytesToDataTypeList<T>(arrayContent)).ToList();
                    }

                    // Take keeps the first 20 of those 30 values and drops the zero padding of the
                    // last packet.
                    ArrayValues = tempArrayValues.Take(ArraySize).ToList();

                    return true;
                }

                else { return false; }
            }
            else { return false; }
        }

        /// <summary>
        /// Stores one value under a group byte and a name byte. A slot already holding the name is
        /// overwritten. Otherwise the value goes into the next free slot of the last packet
        /// scanned, or into a new packet when the group has none or that packet is full. Only the
        /// header, the count and the used slots are written, then the date.
        /// </summary>
        protected bool SetSingleValue<T>(int varGroup, int varName, T SingleData)
        {

            if (InitializeEEprom() == true)
            {
                // The slot stride depends on T, so all values of one group must be stored with
                // types of the same size for their offsets to line up.
                dataTypeSize = Marshal.SizeOf(default(T));
                KeyValuePair<uint, byte[]> variableGroupAddress = new KeyValuePair<uint, byte[]>();
                int varNameIndex = -1;
                NumberOfVariables = 0;
                int singleDataTypeCount = memoryHighAddress.Count;

                               IsArray = false;
                SetPacketHeader();
                VarGroup = (byte)varGroup;
                VarName = (byte)varName;
                byte[] singleDataInBytes = BitManipulation.ConvertToBytes(new T[] { SingleData });

                // Packets are matched by the header byte and by the group byte at index 1, highest
                // address first.
                List<KeyValuePair<uint, byte[]>> singlePacketsList = memoryHighAddress
                .Where(d => (d.Value.First() == PacketHeaderByte && d.Value.ElementAt(1) == VarGroup))
                .OrderByDescending(d => d.Key).ToList();

                foreach (KeyValuePair<uint, byte[]> singlePacket in singlePacketsList)
                {
                    variableGroupAddress = singlePacket;
                    // Each packet's own count is taken, so after the loop NumberOfVariables
                    // belongs to the packet where the name was found or, if it was not found, to
                    // the last packet scanned.
                    NumberOfVariables = variableGroupAddress.Value[(int)SingleContent.NumberOfVariables];
                    List<byte> varNamesList = new List<byte>();

                    // Each slot is one name byte followed by the value bytes, so the stride is
                    // dataTypeSize + 1. Only the used slots are scanned.
                    for (int k = (int)SingleContent.NameStartingAddress; k < (int)SingleContent.NameStartingAddress + NumberOfVariables * (dataTypeSize + 1); k += dataTypeSize + 1)
                    {
                        varNamesList.Add(variableGroupAddress.Value[k]);
                    }
                    // The index is the slot number within this packet; for example, a name in the
                    // third slot gives index 2.
                    varNameIndex = varNamesList.FindIndex(v => (v == varName));
                    
                    if (varNameIndex != -1) { break; }

                }

                // When the name is not found, the value takes the slot after the last used one in
                // the lowest packet of the group, which raises that packet's count by one.
                if (varNameIndex == -1)
                {
                    varNameIndex = NumberOfVariables;
                    NumberOfVariables++;
                }

                // Removing the 3-byte packet header from 128 leaves 125 bytes for slots. A 4-byte
                // float uses 5-byte slots, so 25 fit, and a 26th name (index 25) opens a new
                // packet.
                int maxNumberOfVariables = 125 / (dataTypeSize + 1);

                // A new packet starts as all zeros with a count of 1 and the value in slot 0. It
                // is cached, and the new top is written to the header before the slot is filled.
                if (singlePacketsList.Count == 0 || varNameIndex >= maxNumberOfVariables)
                {
                    varNameIndex = 0;
                    NumberOfVariables = 1;
                    DynamicTopAddress -= PACKET_SIZE;
                    variableGroupAddress = new KeyValuePair<uint, byte[]>(DynamicTopAddress, new byte[PACKET_SIZE]);
                    memoryHighAddress[DynamicTopAddress] = variableGroupAddress.Value;
                    UpdateDynamicTopAddress();

                }
                // GetSinglePacket edits the cached array in place and returns that same array, so
                // this assignment stores the same reference back.
                memoryHighAddress[variableGroupAddress.Key] = GetSinglePacket(variableGroupAddress.Value, varNameIndex, singleDataInBytes);

                // The write covers the header, group, count and every used slot; for example, 3
                // float slots give 3 + 3 * 5 = 18 bytes.
                bool isSetSingleDataSuccessful = SetCalibration(variableGroupAddress.Key, memoryHighAddress[variableGroupAddress.Key], (int)SingleContent.NameStartingAddress + NumberOfVariables * (dataTypeSize + 1));
                if (isSetSingleDataSuccessful == true) UpdateCalibrationDate();

                return isSetSingleDataSuccessful;
            }
            else { return false; }
        }
        /// <summary>
        /// Writes the header byte, VarGroup, NumberOfVariables, the name byte and the value bytes
        /// into the given array itself, not a copy. Slot n starts at 3 + (dataTypeSize + 1) * n;
        /// for floats, slot 2 has its name at 13 and its value at 14 to 17.
        /// </summary>
        private byte[] GetSinglePacket(byte[] SinglePacket, int varNameIndex, byte[] singleDataInBytes)
        {
            byte[] singleDataPacket = SinglePacket;

            singleDataPacket[(int)SingleContent.PacketHeader] = PacketHeaderByte;

            singleDataPacket[(int)SingleContent.GroupAddress] = VarGroup;

            singleDataPacket[(int)SingleContent.NumberOfVariables] = NumberOfVariables;
            int address = (int)SingleContent.NameStartingAddress + (dataTypeSize + 1) * varNameIndex;
            singleDataPacket[address] = VarName;

            for (int k = 0; k < singleDataInBytes.Length; k++)
                singleDataPacket[address + 1 + k] = singleDataInBytes[k];

            return singleDataPacket;
        }
        /// <summary>
        /// Reads a value stored by SetSingleValue. It scans the group's packets highest first,
        /// lists each packet's used name bytes, and takes the value from the first slot with the
        /// name. SingleValue is assigned only on a hit; a missing group or name, or a failed
        /// initialization, returns false.
        /// </summary>
        protected bool GetSingleValue<T>(int varGroup, int varName, ref T SingleValue)
        {

            if (InitializeEEprom() == true)
            {
                IsArray = false;
                SetPacketHeader();

                // T must have the size the group was written with, because this size sets the
                // stride used both to find names and to cut slots.
                dataTypeSize = Marshal.SizeOf(default(T));
                List<byte> variableGroupNameList = new List<byte>();
                List<uint> variableGroupSavedAddress = new List<uint>();

                List<KeyValuePair<uint, byte[]>> variableGroupAddresses = memoryHighAddress
                .Where(d => (d.Value.First() == PacketHeaderByte && d.Value.ElementAt(1) == varGroup))
                .OrderByDescending(d => d.Key).ToList();

                VarGroup = (byte)varGroup;
                VarName = (byte)varName;

                if (variableGroupAddresses.Count != 0)
                {
                    IsArray = BitManipulation.GetBitValue(variableGroupAddresses.First().Value.First(), (int)PacketHeaderBits.IsArray);

                    foreach (KeyValuePair<uint, byte[]> variableGroupAddress in variableGroupAddresses)
                    {
                        NumberOfVariables = variableGroupAddress.Value[2];
                        List<byte> varNamesList = new List<byte>();
                        for (int k = (int)SingleContent.NameStartingAddress; k < (int)SingleContent.NameStartingAddress + NumberOfVariables * (dataTypeSize + 1); k += dataTypeSize + 1)
                        {
                            varNamesList.Add(variableGroupAddress.Value[k]);
                        }
                        
                        int varNameIndex = varNamesList.FindIndex(v => (v == varName));
                        // Splitting from index 3 in steps of dataTypeSize + 1 gives one chunk per
                        // slot, each with its name byte at 0 followed by the value bytes, so chunk
                        // i lines up with name i.
                        List<List<byte>> varNameList_DataList = BitManipulation.SplitBytes(variableGroupAddress.Value.Skip(3).ToArray(), dataTypeSize + 1);

                        if (varNameIndex != -1)
                        {
                            SingleValue = BitManipulation.ConvertBytesToDataType<T>(varNameList_DataList[varNameIndex], 1); ;
                            return true;
                        }
                    }
                }
            }
            return false;
        }
        /// <summary>
        /// Writes the data as one decimal byte per line, so line i holds data[i]. For a
        /// whole-memory backup taken from address 0, that line is the byte at EEPROM address i.
        /// </summary>
        private void saveValuesToFile(uint address, byte[] data, string name)
        {
            //Because we cannot save binary gile in CSV file, we need to convert data byte values to string and followed
            //by new line. It'll be easier to laod this csv file later on in MAtlab or other program for simulations purpose
            # region Cconvert data to csv 
            DataTable tableToSave = new DataTable(address.ToString("X4"));
            tableToSave.Clear();
            tableToSave.Columns.Clear();
            tableToSave.Columns.Add("Data");
            for (int i = 0; i < data.Length; i ++)
            {
                DataRow row = tableToSave.NewRow();
                tableToSave.Rows.Add(row);
                tableToSave.Rows[i][0] = data[i].ToString();
            }
            #endregion

            #region folders creation
            string folderName = IP + "\\" + name ;
            // Minute-stamp folder names sort as text in time order, and GetFileInfo relies on that
            // to pick the newest folder.
            string subFolderName = DateTime.Now.ToString("yyyy-MM-dd HH_mm");
            string completePath = Environment.CurrentDirectory + "\\" + folderName + "\\" + subFolderName;
            
            //Creating directory and sub-directory if they don't exist
            if (!Directory.Exists(completePath))
            {
                Directory.CreateDirectory(completePath);
            }
            // Each shown call passes address 0, so each backup folder holds a file named 0000.csv.
            completePath = completePath + "\\" + address.ToString("X4") + ".csv";
            #endregion
            #region writing to file
            FileStream csvFile = new FileStream(completePath, FileMode.OpenOrCreate, FileAccess.Write, FileShare.ReadWrite);
            StreamWriter writer = new StreamWriter(csvFile, Encoding.ASCII);
            for (int i = 0; i < tableToSave.Rows.Count; i++)
            {
                writer.Write(tableToSave.Rows[i].ItemArray[0].ToString() + Environment.NewLine);
            }

            writer.Flush();
            writer.Close();
            #endregion

        }
        public enum FileSelection
        {
            Latest = 0, All
        }
        /// <summary>
        /// Reads the files GetFileInfo picks. The hex text of each file name before any '_' becomes
        /// a packet address, and the first comma field of every line is parsed as a byte and
        /// appended to PacketData. Both lists are replaced; false means the file list was empty.
        /// </summary>
        private bool LoadValueFromFile(ref List<uint> PacketAddress, ref List<byte> PacketData, string name, FileSelection fileSelection = FileSelection.All)
        {
            PacketAddress = new List<uint>();
            PacketData = new List<byte>();
            #region test reading backup
            // Specify file path & folder.

            // Loop through directories.
            FileInfo[] fileNames = GetFileInfo(name, fileSelection);
            if (fileNames.Length == 0) return false;
            foreach (var file in fileNames)
            {
                // For example, a file named 0000.csv gives address 0.
                string stringHex = Path.GetFileNameWithoutExtension(file.Name.Split('_')[0]);
                UInt32 packetAddress = Convert.ToUInt32(stringHex, 16);
                PacketAddress.Add(packetAddress);
                using (StreamReader reader = new StreamReader(file.FullName))
                {
                    //Result to be loaded in a list
                    string sLine = "";
                    string[] valueSplit = null;
                    while ((sLine = reader.ReadLine()) != null)
                    {
                        valueSplit = sLine.Split(',');
                        Byte convertedData = Convert.ToByte(valueSplit[0]);
                        PacketData.Add(convertedData);
                    }
                }
                #endregion
            }
            return true;
        }

         
        /// <summary>
        /// Searches every subfolder under the IP and name folder recursively and takes the one
        /// whose path sorts last, which with minute-stamp names is the newest. Its CSV files are
        /// returned sorted by name, or reduced to a single file with Latest.
        /// </summary>
        public FileInfo[] GetFileInfo(string name, FileSelection fileSelection = FileSelection.All)
        {
            string folderPath = Environment.CurrentDirectory + "\\" + IP + "\\" + name;
            string[] subFolderPaths = Directory.GetDirectories(folderPath, "*", SearchOption.AllDirectories);
            folderPath = Enumerable.OrderBy(subFolderPaths, f => f).Last();

            DirectoryInfo folder = new DirectoryInfo(folderPath);

            FileInfo[] fileNames = folder.GetFiles("*.csv");
            FileInfo[] orderedFileNames = fileNames.OrderBy(t => t.Name).ToArray();

            if (fileSelection == FileSelection.Latest)
                orderedFileNames = new FileInfo[] { fileNames[fileNames.Length - 1] };
            return orderedFileNames;
        }
        
        public static CondensedWriter GetCondensedWriter()
        {
            return new CondensedWriter();
        }

        /// <summary>
        /// Fills the cache once. It loads from the calibration file when LoadCalibrationFromFile
        /// accepts it, and otherwise from the EEPROM, rebuilding the header when its stored top
        /// lies outside 0x15000 to 0x1FFFF. After an EEPROM load it writes the file so the next
        /// start can use it. If the header read fails, it returns false and leaves the flag unset.
        /// </summary>
        private bool InitializeEEprom()            
        {
            if (EEPromInitialized == false)
            {
                memoryHighAddress.Clear();

                if (LoadCalibrationFromFile(path) == false)
                {
                    memoryHighAddress.Clear();
                    // 18 bytes cover the version, the minimum address, the top address and the
                    // date; the reserved part is not read.
                    if (GetCalibration(MainHeaderStartingAddress, ref MainHeaderPacket, 18) == true)
                    {
                        byte[] DynamicTopAddressInBytes = new byte[4];
                        for (int k = 0; k < 4; k++)
                        {
                            DynamicTopAddressInBytes[k] = MainHeaderPacket[6 + k];
                        }
                        // A header whose bytes are all 0xFF gives 0xFFFFFFFF here, which is above
                        // 0x1FFFF, so such a header is replaced by a fresh one.
                        DynamicTopAddress = BitConverter.ToUInt32(DynamicTopAddressInBytes, 0);
                        if (DynamicTopAddress > 0x1FFFF || DynamicTopAddress < MinimumTopAddressAllowed)
                            SetMainHeader();
                        
                        
                       
                        // Only the first 18 bytes of the cached header come from the EEPROM; the
                        // rest stay zero in the cache and in the saved file.
                        memoryHighAddress[MainHeaderStartingAddress] = new byte[PACKET_SIZE];
                        for (int k = 0; k < 18; k++)
                        {
                            memoryHighAddress[MainHeaderStartingAddress][k] = MainHeaderPacket[k];
                        }
                        // As after a file load, the header buffer is the cached header packet, so the
                        // top address and date written later are saved with the cache.
                        MainHeaderPacket = memoryHighAddress[MainHeaderStartingAddress];

                        EEPromParam param;
                        // The scan runs from the packet just below the header down to the stored
                        // top; for example, a top of 0x1FE80 reads 0x1FF00 and 0x1FE80.
                        param.startAddress    = MainHeaderStartingAddress - PACKET_SIZE;
                        param.endAddress      = DynamicTopAddress;
                        param.MainHeaderStartingAddress = MainHeaderStartingAddress;
                        param.packetSize      = PACKET_SIZE;
                        // Five bytes hold an array packet's header byte, name and size, or a
                        // single-value packet's header, group and count.
                        param.headerInfoSize  = 5;
                        param.PacketHeaderIdx = (int)ArrayContent.PacketHeaderIndex;
                        param.IsArrayBit      = (int)PacketHeaderBits.IsArray;

                        param.NbrOfVariablesIdx        = (int)SingleContent.NumberOfVariables;
                        param.SizeIndex       = (int)ArrayContent.SizeIndex;
                        param.ArrayHeaderSize = (int)ArrayContent.ContentIndex;
                        param.SingleDataHeaderSize = (int)SingleContent.NameStartingAddress;

                        // If a packet read fails, the scan stops there, and the file below is
                        // written from the packets cached up to that point.
                        LoadEEpromPacket(param, memoryHighAddress);
                        SaveCalibrationToFile(path);
                    }
                    // When both the file and the EEPROM read fail, the flag stays unset, so the
                    // next call tries again.
                    else return false;
                }
                EEPromInitialized = true;
            }

           return EEPromInitialized;
        }

        /// <summary>
        /// Copies packets from startAddress down to endAddress into eepromCache. In coherent mode
        /// each packet takes two reads: the first headerInfoSize bytes, then only the bytes its
        /// count marks as used. Packets with a count of 0 or 0xFFFF keep just those first bytes. It
        /// returns false at the first failed read and leaves the earlier packets cached.
        /// </summary>
        private bool LoadEEpromPacket(EEPromParam param, Dictionary<uint, byte[]> eepromCache)
        {
            if (iscoherent == true)
            {
                // The caller's endAddress is at least 0x15000, so stepping the unsigned address
                // down by packetSize cannot wrap past zero before the loop ends.
                for (uint address = param.startAddress; address >= param.endAddress; address -= param.packetSize)
                {
                    byte[] buffer = new byte[param.packetSize];
                    bool gotPacketResult = GetCalibration(address, ref buffer, param.headerInfoSize);
                    if (gotPacketResult == false)
                        return false;

                    eepromCache[address] = new byte[param.packetSize];
                    for (int bufferIndx = 0; bufferIndx < param.headerInfoSize; bufferIndx++)
                    {
                        eepromCache[address][bufferIndx] = buffer[bufferIndx];
                    }

                    //Get buffer info to know how many additional bytes to read from eeprom to completely get the entire packet 
                    bool isArrayLoaded = (((buffer[param.PacketHeaderIdx] >> param.IsArrayBit) & 1) == 1);
                    // Arrays store a 16-bit total count, low byte first, and single-value packets
                    // a one-byte slot count. An all-0xFF packet has bit 7 set and a size of
                    // 0xFFFF, so it is skipped as an empty array packet.
                    ushort numberOfVariablesOrArrayContent = (ushort)((isArrayLoaded == true) ? (buffer[param.SizeIndex] | (buffer[param.SizeIndex + 1] << 8)) : buffer[param.NbrOfVariablesIdx]);

                    if ((numberOfVariablesOrArrayContent == 0) || (numberOfVariablesOrArrayContent == 65535)) //means that packet doesn't contain any variables or array content yet
                        continue;

                    // Used bytes are estimated at 8 bytes per element. A single-value packet with
                    // 3 names gives 3 * 9 + 3 = 30 bytes, so 25 more are read after the first 5.
                    // An array of 20 elements gives 20 * 8 + 8 = 168, which is capped below.
                    int readingBytesCount = (isArrayLoaded == true) ? (int)(numberOfVariablesOrArrayContent * DATE_NBYTES + param.ArrayHeaderSize) :
                        (numberOfVariablesOrArrayContent * (DATE_NBYTES + 1) + param.SingleDataHeaderSize);
                    // A packet of a table longer than one packet holds the whole table's count, so
                    // the read stops at the packet's end.
                    readingBytesCount = Math.Min(readingBytesCount, PACKET_SIZE);


                    //getting remaining packet bytes need to read again because the first features bytes are already got 
                    readingBytesCount -= param.headerInfoSize;
                    byte[] bufferRemaining = new byte[param.packetSize];
                    // The second read starts at address + headerInfoSize, and its bytes are placed
                    // right after the first five.
                    if (GetCalibration((uint)(address + param.headerInfoSize), ref bufferRemaining, readingBytesCount) == false)
                        return false;

                    for (int bufferIndx = 0; bufferIndx < readingBytesCount; bufferIndx++)
                    {
                        eepromCache[address][bufferIndx + param.headerInfoSize] = bufferRemaining[bufferIndx];
                    }
                    
                }

            }
            else
            {
                // Outside coherent mode, each packet is read whole in one call.
                for (uint address = param.startAddress; address >= param.endAddress; address -= param.packetSize)
                {
                    byte[] buffer = new byte[param.packetSize];
                    if (GetCalibration(address, ref buffer, PACKET_SIZE) == false)
                    {
                        return false;
                    }
                    eepromCache[address] = buffer;
                }
            }
            return true;
        }

        /// <summary>
        /// Reads the whole EEPROM from address 0 through LoadMemory and saves it as 131072 lines,
        /// one per byte, under 'Backup EEPROM', or under 'Temp Memory' when tempMemory is set.
        /// </summary>
        public void BackupEEPROM(bool tempMemory = false)
        {
           byte[] PacketData = new byte[0x1FFFF + 1];

            LoadMemory(ref PacketData);

            saveValuesToFile(0, PacketData.ToArray(), tempMemory ? "Temp Memory" : "Backup EEPROM");
        }

        /// <summary>
        /// StartingAddress defines from where the loading of eeprom memory will start
        /// </summary>
        /// <param name="PacketData"></param>
        /// <param name="StartingAddress"></param>
        public void LoadMemory(ref byte[] PacketData, uint StartingAddress = 0)
        {
            // The result covers StartingAddress through 0x1FFFF. Packets are read 128 bytes at a
            // time, a failed read leaves its bytes zero, and each packet read is also kept in
            // memoryCache. For example, a start of 0x1FF00 gives 256 bytes from two reads.
            PacketData = new byte[0x1FFFF - StartingAddress + 1];
            for (uint address = StartingAddress; address <= 0x1FFFF; address += PACKET_SIZE)
            {
                byte[] buffer = new byte[PACKET_SIZE];
                if (GetCalibration(address, ref buffer, PACKET_SIZE) == true)
                {
                    // The length check stops the copy at the end of the array when StartingAddress
                    // is not a multiple of 128.
                    for (uint j = 0; j < PACKET_SIZE && address - StartingAddress + j < PacketData.Length; j++)
                        PacketData[address - StartingAddress + j] = buffer[j];
                    memoryCache[address] = buffer;
                }
            }
        }

        /// <summary>
        /// Writes the newest 'Backup EEPROM' file back to the EEPROM in 128-byte packets, from the
        /// highest packet down. The same bytes are also saved in ascending address order under
        /// 'Restore EEPROM'.
        /// </summary>
        public void RestoreEEPROM()
        {
            List<uint> PacketAddress = new List<uint>();
            List<byte> PacketData = new List<byte>();
            byte[] convertedPackData = new byte[0];
            byte[] orderedPackageData = new byte[0];
            LoadValueFromFile(ref PacketAddress,ref PacketData, "Backup EEPROM", FileSelection.Latest);
            // Line i of the backup is the byte at address i, so chunk i of 128 lines is the packet
            // at i * 128; for example, chunk 2 goes to 0x100.
            List<List<byte>> packageSplitted = BitManipulation.SplitBytes(PacketData.ToArray(), PACKET_SIZE);
            for (int i = packageSplitted.Count - 1; i >= 0; i--)
            {
                bool packageSet = SetCalibration((uint)(i * PACKET_SIZE), packageSplitted[i].ToArray(), PACKET_SIZE, 0);
                if (packageSet)
                {
                    orderedPackageData = orderedPackageData.Concat(packageSplitted[i].ToArray()).ToArray();
                }
                // Because i runs downward, indexing with Count - 1 - i appends chunks 0, 1, 2 and
                // so on, which restores ascending address order.
                convertedPackData = convertedPackData.Concat(packageSplitted[(packageSplitted.Count - 1) - i].ToArray()).ToArray();

            }
            saveValuesToFile(0, convertedPackData, "Restore EEPROM");

        }

        /// <summary>
        /// Sets the eeprom contents in the specified by end and start address range the specified default value
        /// </summary>
        /// <param name="startingAddress">Address where to start resetting to default value</param>
        /// <param name="finishingAddress">Address where to end resetting to default value</param>
        /// <param name="DefaultValue">value to write</param>
        /// <returns>True if all address set to default value False if at least one address set failed</returns>
        public bool ResetEEPROM(uint startingAddress, uint finishingAddress, byte DefaultValue)
        {
            
                // Every packet in the range gets the same 128 bytes of DefaultValue. For example,
                // start 0 and finish 0x17F write at 0, 0x80 and 0x100, and the last of these
                // reaches 0x17F.
                byte[] packet = new byte[PACKET_SIZE];

                for (int j = 0; j < packet.Length; j++)
                { packet[j] = DefaultValue;}

                bool isValidRange = finishingAddress >= startingAddress;
                // The result is false when any write in the range fails, and when
                // finishingAddress is below startingAddress.
                for (uint address = startingAddress; address <= finishingAddress; address += PACKET_SIZE)
                { isValidRange &= SetCalibration(address, packet, PACKET_SIZE, 0); }

                return isValidRange;
        }
        /// <summary>
        /// Checks, once per instance, that writes reach both a low and a high EEPROM region. It
        /// backs up the whole memory, writes a packet of 0xFE at 0x4000 and at 0x18000, backs up
        /// again, and compares the two files byte by byte. The changed addresses must fall inside
        /// the two test packets, and the first backup is then written back by RestoreEEPROM.
        /// </summary>
        public bool ValidateEEPromAccess()
        {
            if (EEPromAccessValidated == false)
            {
 
               
                // The flag is set before the test so that later calls skip it; the comparison
                // below clears it when the test fails.
                EEPromAccessValidated = true;
                BackupEEPROM(false);


                byte[] dataPacket = new byte[PACKET_SIZE];
                // Bytes that already held 0xFE do not show as changed, so a test region made only
                // of 0xFE bytes leaves its address list empty and fails the check.
                for (int i = 0; i < PACKET_SIZE; i++) dataPacket[i] = 0xFE;
                uint lowAddressLimit = 0x4000;
                uint highAddressLimit = 0x18000;
                SetCalibration(lowAddressLimit, dataPacket, PACKET_SIZE);
                SetCalibration(highAddressLimit, dataPacket, PACKET_SIZE);
                
                BackupEEPROM(true);

               // Each backup line is the byte at the address equal to its index, so the returned
               // keys are the EEPROM addresses that changed.
               Dictionary<uint, byte> validation =  compareFilesLineByLine("Temp Memory", "Backup EEPROM");
                
               // Addresses are split at 0x10000, and that address itself falls in neither list.
               uint[] lowAddress =  validation.Keys.Where(d => d < 0x10000).ToArray();

               uint[] highAddress = validation.Keys.Where(d => d > 0x10000).ToArray();


                // Access is confirmed only if both test packets changed bytes and every changed
                // byte lies in [limit, limit + 128] for both.
                if (validation != null && lowAddress.Length != 0 && highAddress.Length != 0 && (lowAddressLimit <= lowAddress.Min())
                        && lowAddress.Max() <= lowAddressLimit + PACKET_SIZE
                        && ((highAddressLimit <= highAddress.Min())
                        && !(highAddress.Max() > highAddressLimit + PACKET_SIZE)))
                        EEPromAccessValidated = EEPromAccessValidated;
                        else EEPromAccessValidated = false;
                // The restore takes the newest 'Backup EEPROM' folder, written at the start of
                // this call, so the test packets get their earlier contents back.
                RestoreEEPROM();
            }

            
            return EEPromAccessValidated;
        }
        /// <summary>
        /// Runs the access test and throws if it fails, then fills the cache and returns the result
        /// of InitializeEEprom.
        /// </summary>
        public bool CheckEEPromAccessValidity()
        {
            bool isInitialized = false;
            if (ValidateEEPromAccess() == false)
                throw new Exception("EEPROM Error. It needs firmware update in order to write/read from/to low addresses and high addresses successfully");
            isInitialized = InitializeEEprom();
            return isInitialized;
        }

        /// <summary>
        /// Compares the newest files of the two names line by line and maps each differing line
        /// index to the byte parsed from the first file. Files with different line counts give an
        /// empty result, which the access test treats as a failure.
        /// </summary>
        public Dictionary<uint, byte> compareFilesLineByLine(string fileName1, string fileName2)
        {

            FileInfo fileinfo1 = GetFileInfo(fileName1, FileSelection.Latest).FirstOrDefault();
            FileInfo fileinfo2 = GetFileInfo(fileName2, FileSelection.Latest).FirstOrDefault();
            if (fileinfo1 == null || fileinfo2 == null)
                throw new Exception("File does not exist");
            string[] file1lines = File.ReadAllLines(fileinfo1.FullName);

            string[] file2lines = File.ReadAllLines(fileinfo2.FullName);

            Dictionary<uint, byte> failedAddresses = new Dictionary<uint, byte>();

            if (file1lines.Length == file2lines.Length)
            {
                for (int i = 0; i < file1lines.Length; i++)
                {

                    if (file1lines[i] != file2lines[i])
                    {
                        failedAddresses[(uint)i] = Convert.ToByte(file1lines[i]);
                    }
                }
            }

            return failedAddresses;
        }

        /// <summary>
        /// Stamps header bytes 10 to 17 with local time: the year low byte then high byte, month,
        /// day, hour, minute, second, and 1 or 0 for daylight saving time. It then writes those 8
        /// bytes. LoadCalibrationFromFile compares this stamp with the file's '#Date' line.
        /// </summary>
        private void UpdateCalibrationDate()
        {
            DateTime now = DateTime.Now;
            MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationYearAddress] = (byte)now.Year;
            MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationYearAddress + 1] = (byte)(now.Year >> 8);
            MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationMonthAddress] = (byte)now.Month;
            MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationDayAddress] = (byte)now.Day;
            MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationHourAddress] = (byte)now.Hour;
            MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationMinuteAddress] = (byte)now.Minute;
            MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationSecondAddress] = (byte)now.Second;
            MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationDSTAddress] = (byte)(now.IsDaylightSavingTime() ? 1 : 0);
            bool isDateReady = SetCalibration(MainHeaderStartingAddress, MainHeaderPacket, 8, (int)MainHeaderContentIndex.CalibrationYearAddress);

        }


        
        /// <summary>
        /// Fills the cache from a file written by SaveCalibrationToFile. A '#Date' older than the
        /// date stored in the EEPROM, a failed date read, a short line, or a packet list that does
        /// not match the stored top returns false. Any exception, including a missing file, also
        /// returns false; InitializeEEprom then clears the partly filled cache.
        /// </summary>
        public bool LoadCalibrationFromFile(string path)
        {
            bool isDateReady = true;
            memoryHighAddress.Clear();

            try
            {
                using (StreamReader reader = new StreamReader(path))
                {
                    //Result to be loaded in a list
                    UInt32 packetAddress = MainHeaderStartingAddress;
                    string sLine = "";
                    while ((sLine = reader.ReadLine()) != null)
                    {
                        // Empty lines and lines starting with '!', such as the title and version,
                        // are skipped.
                        if (sLine == "" || sLine[0] == '!')
                            continue;

                        if (sLine[0] == '#')
                        {
                            int index = sLine.IndexOf("=");
                            if (index == -1) return false;
                            // In a line written as '#Date = ' then the date, a space and the DST
                            // digit, '=' is at index 6. The 21 characters from index 7 are a
                            // space, the 19-character date and the space after it, and index 6 +
                            // 22 holds the DST digit.
                            string s = sLine.Substring(index + 1, DATE_SIZE - 1);
                            DateTime packetDateTime = DateTime.ParseExact(s, " yyyy-MM-dd HH:mm:ss ", null);
                            bool dst = int.Parse(sLine.Substring(index + DATE_SIZE, 1)) > 0;
                            byte[] currentPacket = new byte[PACKET_SIZE];
                            // The EEPROM's own 8-byte date is read from header byte 10; a failed
                            // read makes the final result false.
                            isDateReady = isDateReady && GetCalibration(MainHeaderStartingAddress + (uint)MainHeaderContentIndex.CalibrationYearAddress, ref currentPacket, DATE_NBYTES);
                            // The stored date is compared only when none of its 8 bytes is 0xFF.
                            if ((currentPacket[0] != 255) && (currentPacket[1] != 255) && (currentPacket[2] != 255) && (currentPacket[3] != 255) && (currentPacket[4] != 255) && (currentPacket[5] != 255) && (currentPacket[6] != 255) && (currentPacket[7] != 255))
                            {
                                try
                                {
                                    DateTime packetCurrentDateTime = new DateTime((int)(currentPacket[0] | (currentPacket[1] << 8)), currentPacket[2], currentPacket[3], currentPacket[4], currentPacket[5], currentPacket[6]);
                                    // A file older than the EEPROM's last write is rejected, so
                                    // InitializeEEprom reloads from the EEPROM; an equal date
                                    // keeps the file.
                                    if (packetDateTime < packetCurrentDateTime)
                                    {
                                        return false;
                                    }
                                }
                                catch (ArgumentOutOfRangeException)
                                {
                                    //date of the packet loaded from file has not been written to eeprom yet
                                }
                            }
                        }
                        else
                        {
                            // A data line holds the decimal address, then 128 decimal bytes, each
                            // followed by a comma; a line with fewer values throws
                            // IndexOutOfRangeException and is rejected.
                            string[] valueSplit = sLine.Split(',');
                            packetAddress = UInt32.Parse(valueSplit[0]);
                            try
                            {
                                memoryHighAddress[packetAddress] = new byte[PACKET_SIZE];
                                for (int k = 0; k < PACKET_SIZE; k++)
                                {
                                    memoryHighAddress[packetAddress][k] = Byte.Parse(valueSplit[k + 1]);
                                }
                            }
                            catch (IndexOutOfRangeException)
                            {
                                return false;
                            }

                            if (memoryHighAddress.Count > 0)
                            {
                                // The header packet has to be the first data line; otherwise this
                                // lookup throws and the outer catch returns false.
                                MainHeaderPacket = memoryHighAddress[MainHeaderStartingAddress];
                            }


                            // After the loop this holds the address of the last data line, which
                            // the check below expects to be the lowest packet.
                            DynamicTopAddress = packetAddress;

                        }
                    }
                    uint readDynamicTopAddress = 0;
                    for (int k = 3; k >= 0; k--)
                    {
                        // The stored top address is rebuilt from header bytes 6 to 9, low byte
                        // first.
                        readDynamicTopAddress |= (uint)memoryHighAddress[MainHeaderStartingAddress][6 + k] << (8 * k);
                    }


                    // The last address must equal the stored top, and the cache must hold one
                    // packet per 128-byte step from there up to the header. For example, a top of
                    // 0x1FE80 needs (0x1FF80 - 0x1FE80 + 0x80) / 0x80 = 3 packets. Duplicate
                    // address lines count once, so they fail this count.
                    if (readDynamicTopAddress != packetAddress || (MainHeaderStartingAddress - packetAddress + PACKET_SIZE) / PACKET_SIZE != memoryHighAddress.Count)
                    {
                        return false;
                    }
                }
            }

            catch (Exception)
            {
                return false;
            }
            return isDateReady;
        }

       
        /// <summary>
        /// Writes the cache in the text format LoadCalibrationFromFile reads: '!' title and version
        /// lines, a '#Date' line built from the header bytes, then one line per cached packet. A
        /// header date that does not form a valid date, such as all zeros, is replaced by the
        /// current time and its DST state.
        /// </summary>
        public bool SaveCalibrationToFile(string path)
        {
            using (StreamWriter writer = new StreamWriter(path))
            {
                int dateYear = (int)(MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationYearAddress] | (MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationYearAddress + 1] << 8));
                int dateMonth = (int)(MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationMonthAddress]);
                int dateDay = (int)(MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationDayAddress]);
                int dateHour = (int)(MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationHourAddress]);
                int dateMinute = (int)(MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationMinuteAddress]);
                int dateSecond = (int)(MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationSecondAddress]);
                int isDst = (int)(MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationDSTAddress]);
                DateTime packetDateTime;
                try
                {
                    packetDateTime = new DateTime(dateYear, dateMonth, dateDay, dateHour, dateMinute, dateSecond);
                }
                catch (ArgumentOutOfRangeException)
                {
                    packetDateTime = DateTime.Now;
                    isDst = packetDateTime.IsDaylightSavingTime() ? 1 : 0;
                }

                string dateStr = packetDateTime.ToString("yyyy-MM-dd HH:mm:ss");

                writer.WriteLine("!MLCalibration File");
                writer.WriteLine("!NOT USER EDITABLE");
                // Only byte 0 of the 16-bit version is printed, and the loader skips this line.
                writer.WriteLine(string.Format("!Version = {0}", MainHeaderPacket[(int)MainHeaderContentIndex.CalibrationVersion]));
                writer.WriteLine(string.Format("#Date = {0} {1}", dateStr, isDst));
                
                // Packets are written in the dictionary's enumeration order; the loader needs the
                // header line first and the lowest packet last.
                foreach (var currentPacket in memoryHighAddress)
                {
                    writer.Write(currentPacket.Key + ",");
                    for (int k = 0; k < currentPacket.Value.Length; k++)
                    {
                        writer.Write(currentPacket.Value[k] + ",");
                    }
                    writer.WriteLine();
                }
            }
            return true;
        }
    }
}
