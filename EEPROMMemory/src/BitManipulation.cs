/*
 * Static helpers with no shared state for reading bits inside a byte, reversing bit order, and
 * turning int or double arrays into raw bytes and back. A round trip goes through three calls:
 * ConvertToBytes flattens the values into one byte array, SplitBytes cuts that array into chunks
 * of the type's size, and ConvertBytesToDataTypeList decodes each chunk. The conversion methods
 * accept only Int32 and Double, and throw ArgumentException for any other type.
 */
namespace EEPROM_Memory
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;

    public static class BitManipulation
    {
        /// <remarks>
        /// In order to set a bit to 1: a binary OR operation is used along with a byte where only the desired position has value 1 eg: 
        /// |      7    |      6    |      5    |      4    |      3    |      2    |      1    |       0   |
        ///                         |                                               |      0    |      1    |       1       |
        ///                         
        /// In order to set a bit to 0: a binary AND operation is used along with a byte where only the desired position has value 0 eg:
        /// |      7    |      6    |      5    |      4    |      3    |      2    |      1    |       0   |
        /// |                                               |      0    |      1    |       0       |
        /// 
        /// </remarks>
        public static void SetClearBitValue(ref byte byteContent, int bitPosition, bool SetBit)
        {
            // positioning will be from right to left
            byteContent = SetBit ?
                (byte)(byteContent | (1 << bitPosition)) :
                (byte)(byteContent & ~(1 << bitPosition));
        }

        public static bool GetBitValue(byte byteContent, int bitPosition)
        {
            return (byteContent & (1 << bitPosition)) != 0;
        }

        /// <summary>
        /// Shifts the wanted field down to bit 0, then masks it with 2^bitsNumber - 1; e.g. byte
        /// 180 (10110100), start 2, 3 bits: 180 &gt;&gt; 2 = 45, and 45 &amp; 7 = 5 (101).
        /// </summary>
        public static int GetBitsValue(byte byteContent, int startingPosition, int bitsNumber)
        {
            return (byteContent >> startingPosition) & ((int)Math.Pow(2, bitsNumber) - 1);
        }

        /// <summary>
        /// Bits are stored least significant first, one bit per byte, so 6 with length 4 gives
        /// [0,1,1,0]; zero or a negative num leaves every entry 0, and a num needing more than
        /// length bits throws IndexOutOfRangeException.
        /// </summary>
        public static byte[] DecimalToBinary(int num, int length)
        {
            int rem;
            byte[] result = new byte[length]; //create an array with specified length
            int i = 0;

            while (num >= 1)
            {
                rem = num / 2;
                result[i] = (byte)(num % 2); //remainder
                num = rem;
                i++;
            }

            return result;
        }

        /// <summary>
        /// Reversing the bits of a uint
        /// </summary>
        public static uint Reverse(uint x)
        {
            // Each of the 32 passes moves the bits already collected one place left and appends
            // x's lowest bit, so x = 1 ends as 0x80000000.
            uint accumulator = 0;
            for (int i = 0; i < 32; ++i)
            {
                accumulator <<= 1; // accumulator = accumulator << 1;
                accumulator |= 1 & x; // accumulator = accumulator OR (x AND 1)
                x >>= 1; // x = x >> 1;
            }
            return accumulator;
        }

        /// <summary>
        /// Groups items by index / size, so 10 items with size 4 give chunks of 4, 4 and 2; the
        /// last chunk can be shorter than size.
        /// </summary>
        public static List<List<T>> SplitBytes<T>(T[] source, int size)
        {
            return source.Select((x, i) => new { Index = i, Value = x })
                            .GroupBy(x => x.Index / size)
                            .Select(x => x.Select(v => v.Value).ToList())
                            .ToList();
        }

        /// <summary>
        /// Element i fills bytes i*size to i*size+size-1 of the result; the byte order inside each
        /// value follows BitConverter, so it matches the machine's endianness.
        /// </summary>
        public static byte[] ConvertToBytes<T>(T[] arrayContent)
        {
            int size;
            byte[] convertArray, resultArray;

            switch (Type.GetTypeCode(typeof(T)))
            {
	            case TypeCode.Int32:
                    size = 4;
                    convertArray = new byte[size];
                    // The result holds exactly 4 bytes per input value, so an empty input gives an
                    // empty array.
                    resultArray = new byte[size * arrayContent.Length];
                    for (int i = 0; i < arrayContent.Length; i++)
                    {
                        //convert the value and store it in temporary array 
                        convertArray = BitConverter.GetBytes(Convert.ToInt32(arrayContent[i]));
                        for (int j = 0; j < size; j++)
                        {
                            // fill the result array with the value stored in the temporary array
                            resultArray[(i * size) + j] = convertArray[j];
                        }
                    }

                    return resultArray;
                case TypeCode.Double:
                    size = 8;
                    convertArray = new byte[size];
                    resultArray = new byte[size * arrayContent.Length];
                    for (int i = 0; i < arrayContent.Length; i++)
                    {
                        convertArray = BitConverter.GetBytes(Convert.ToDouble(arrayContent[i]));
                        for (int j = 0; j < size; j++)
                        {
                            resultArray[(i * size) + j] = convertArray[j];
                        }
                    }

                    return resultArray;                
                default:
                    throw new ArgumentException("Data type not implemented in this function", Type.GetTypeCode(typeof(T)).ToString());
            }
        }

        /// <summary>
        /// Expects chunks like those from SplitBytes with size 4 for Int32 or 8 for Double;
        /// BitConverter throws if a chunk holds fewer bytes than startingIndex plus the type's
        /// size, which is possible for a short last chunk.
        /// </summary>
        public static List<T> ConvertBytesToDataTypeList<T>(List<List<byte>> splitArray, int startingIndex = 0)
        {
            List<T> result = new List<T>();
            switch (Type.GetTypeCode(typeof(T)))
            {
                case TypeCode.Int32:
                    for (int i = 0; i < splitArray.Count; i++)
                        result.Add((T)Convert.ChangeType(BitConverter.ToInt32(splitArray[i].ToArray(), startingIndex), typeof(T)));

                    break;
                case TypeCode.Double:
                    for (int i = 0; i < splitArray.Count; i++)
                        result.Add((T)Convert.ChangeType(BitConverter.ToDouble(splitArray[i].ToArray(), startingIndex), typeof(T)));

                    break;
                default:
                    throw new ArgumentException("Data type not implemented in this function", Type.GetTypeCode(typeof(T)).ToString());
            }

            return result;
        }

        /// <summary>
        /// Decodes a single value from one chunk, using the same size and byte-order rules as
        /// ConvertBytesToDataTypeList.
        /// </summary>
        public static T ConvertBytesToDataType<T>(List<byte> splitArray, int startingIndex = 0)
        {
            T result;
            switch (Type.GetTypeCode(typeof(T)))
            {
                case TypeCode.Int32:
                    result = (T)Convert.ChangeType(BitConverter.ToInt32(splitArray.ToArray(), startingIndex), typeof(T));
                    break;
                case TypeCode.Double:
                    result = (T)Convert.ChangeType(BitConverter.ToDouble(splitArray.ToArray(), startingIndex), typeof(T));
                    break;
                default:
                    throw new ArgumentException("Data type not implemented in this function", Type.GetTypeCode(typeof(T)).ToString());
            }

            return result;
        }

        /// <summary>
        /// Only the low bitsNumber bits are reversed and the higher bits are dropped; e.g. 6 (110)
        /// with 3 bits: 0, then 1, then 3 (011).
        /// </summary>
        public static byte ReverseBits(byte originalByte, int bitsNumber)
        {
            int reversedByte = 0;

            for (int i = 0; i < bitsNumber; ++i)
            {
                reversedByte = reversedByte << 1;
                reversedByte = reversedByte + (originalByte & 1);
                originalByte = (byte)(originalByte >> 1);
            }
            return (byte)reversedByte;
        }
    }
}
