namespace Torrenix.ByteManip
{
    using System;
    using System.Text;
    
    /// <summary>
    /// Class for converting simple unstructured data types via bit shifting operations and byte array handling.
    /// </summary>
    public class ByteConvert
    {

        /// <summary>
        /// Sets a bit by byte Offset and bit shift values into the associated object
        /// </summary>
        /// <param name="ValueDefinition">A ByteValueStruct reference that describes the packet byte offset, bit offset, and the value that is being set.</param>
        /// <param name="ExtraByteOffset">Additional byte offset that will be applied to byte offset found in ValueDefinition.  This is usually used for array packet indexes.</param>
        /// <param name="Packet">The byte array packet in which the value will be placed</param>
        /// <param name="Value">The boolean value to be placed into the ByteArray</param>
        public static void SetValue(ByteValueStruct ValueDefinition, int ExtraByteOffset, ref byte[] Packet, bool Value)
        {
            // A zero bit length marks an empty definition, such as the one GetByteValueInfo
            // returns when no entry matches, and nothing is written.
            if (ValueDefinition.BitLength == 0)
                return;

            int val = 0,
                offset = ValueDefinition.ByteOffset + ExtraByteOffset;

            if (Value)
                val = 1 << ValueDefinition.BitShift;

            // Clearing the target bit first makes the addition act as a bitwise OR, so the
            // neighbouring bits in the byte survive. With BitShift 3 the mask is 0xF7 and a true
            // value adds 0x08.
            Packet[offset] = (byte)((Packet[offset] & ~(1 << ValueDefinition.BitShift)) + val);
        }

        /// <summary>
        /// Sets a bit by byte Offset and bit shift values into the associated object
        /// </summary>
        /// <param name="ValueDefinition">A ByteValueStruct reference that describes the packet byte offset, bit offset, and the value that is being set.</param>
        /// <param name="Packet">The byte array packet in which the value will be placed</param>
        /// <param name="Value">The boolean value to be placed into the ByteArray</param>
        public static void SetValue(ByteValueStruct ValueDefinition, ref byte[] Packet, bool Value)
        {
            SetValue(ValueDefinition, 0, ref Packet, Value);
        }

        /// <summary>
        /// Sets a value from a long datatype into the Packet
        /// </summary>
        /// <param name="ValueDefinition">A ByteValueStruct reference that describes the packet byte offset, bit offset, and the value that is being set.</param>
        /// <param name="ExtraByteOffset">Additional byte offset that will be applied to byte offset found in ValueDefinition.  This is usually used for array packet indexes.</param>
        /// <param name="Packet">The byte array packet in which the value will be placed</param>
        /// <param name="Value">The 64-bit integer value to be placed into the ByteArray</param>
        public static void SetValue(ByteValueStruct ValueDefinition, int ExtraByteOffset, ref byte[] Packet, long Value)
        {
            if (ValueDefinition.BitLength == 0)
                return;

            int largeValue = 0;
            byte valueMask = 0xff;
            byte[] byteValue = new byte[2];
            int offset = ValueDefinition.ByteOffset + ExtraByteOffset;

            // Lengths from 9 to 15 fall through every case and leave Packet unchanged.
            switch (ValueDefinition.BitLength)
            {
                case 1:
                case 2:
                case 3:
                case 4:
                case 5:
                case 6:
                case 7:
                    valueMask = 0xff;
                    // 0xFF shifted right by 8 - BitLength leaves BitLength low ones, so 3 bits
                    // gives 0x07.
                    valueMask >>= 8 - ValueDefinition.BitLength;
                    // Bits of Value above the field width are dropped, so writing 9 into a 3-bit
                    // field stores 1.
                    largeValue = ((int)Value & valueMask) << ValueDefinition.BitShift;
                    // Only the field's bits are replaced. The other bits of the byte keep their
                    // values, and the addition cannot carry because the field was cleared first.
                    Packet[offset] = (byte)((Packet[offset] & ~(valueMask << ValueDefinition.BitShift)) + largeValue);
                    break;
                case 8:
                    // The cast keeps the low 8 bits. BitShift is ignored for a whole byte.
                    Packet[offset] = (byte)Value;
                    break;
                case 16:
                    // The casts truncate to 16 bits, so 70000 written unsigned stores 70000 -
                    // 65536 = 4464.
                    if (ValueDefinition.Signed)
                        byteValue = System.BitConverter.GetBytes((Int16)Value);
                    else
                        byteValue = System.BitConverter.GetBytes((UInt16)Value);
                    break;
                case 32:
                    if (ValueDefinition.Signed)
                        byteValue = System.BitConverter.GetBytes((Int32)Value);
                    else
                        byteValue = System.BitConverter.GetBytes((UInt32)Value);
                    break;
                case 64:
                    byteValue = System.BitConverter.GetBytes(Value);
                    break;
            }

            // BitConverter returns bytes in host order. Reversing them gives big-endian bytes on a
            // little-endian host, so the ushort 0x1234 lands as 12 34 at offset and offset+1.
            if (ValueDefinition.BitLength >= 16 && byteValue != null)
            {
                //put bytes in network byte order
                System.Array.Reverse(byteValue);

                // Packet must hold offset plus 2, 4 or 8 bytes. Otherwise Array.Copy throws
                // ArgumentException and nothing is copied.
                System.Array.Copy(byteValue, 0, Packet, offset, byteValue.Length);
            }
        }

        /// <summary>
        /// Sets a value from a unsigned int datatype into the Packet
        /// </summary>
        /// <param name="ValueDefinition">A ByteValueStruct reference that describes the packet byte offset, bit offset, and the value that is being set.</param>
        /// <param name="Packet">The byte array packet in which the value will be placed</param>
        /// <param name="Value">The 32-bit integer value to be placed into the ByteArray</param>
        public static void SetValue(ByteValueStruct ValueDefinition, ref byte[] Packet, uint Value)
        {
            // Widening to long keeps every uint value positive.
            SetValue(ValueDefinition, 0, ref Packet, (long)Value);
        }

        public static void SetValue(ByteValueStruct ValueDefinition, ref byte[] Packet, ushort Value)
        {
            SetValue(ValueDefinition, 0, ref Packet, (long)Value);
        }

        /// <summary>
        /// Sets a value from a long datatype into the Packet
        /// </summary>
        /// <param name="ValueDefinition">A ByteValueStruct reference that describes the packet byte offset, bit offset, and the value that is being set.</param>
        /// <param name="Packet">The byte array packet in which the value will be placed</param>
        /// <param name="Value">The 64-bit integer value to be placed into the ByteArray</param>
        public static void SetValue(ByteValueStruct ValueDefinition, ref byte[] Packet, long Value)
        {
            SetValue(ValueDefinition, 0, ref Packet, Value);
        }

        /// <summary>
        /// Sets a value from a string datatype into the Packet
        /// </summary>
        /// <param name="ValueDefinition">A ByteValueStruct reference that describes the packet byte offset, bit offset, and the value that is being set.</param>
        /// <param name="ExtraByteOffset">Additional byte offset that will be applied to byte offset found in ValueDefinition.  This is usually used for array packet indexes.</param>
        /// <param name="Packet">The byte array packet in which the value will be placed</param>
        /// <param name="Value">The string value to be placed into the ByteArray</param>
        public static void SetValue(ByteValueStruct ValueDefinition, int ExtraByteOffset, ref byte[] Packet, string Value)
        {
            // A null string leaves the packet untouched. A zero-length string instead zero-fills
            // the whole field.
            if (ValueDefinition.BitLength == 0 || Value == null)
                return;

            int offset = ValueDefinition.ByteOffset + ExtraByteOffset,
                valueBytes = 0;

            byte[] byteValue;
            ASCIIEncoding ascEnc = new ASCIIEncoding();

            if (Value != null)
            {
                // ASCIIEncoding writes one byte per character and replaces characters above 127
                // with '?'.
                byteValue = ascEnc.GetBytes(Value);

                if (byteValue != null)
                {
                    // Text longer than ValueLength (BitLength / 8, so 80 bits gives 10 bytes) is
                    // cut off. No terminator is added when the text fills the field.
                    valueBytes = System.Math.Min(ValueDefinition.ValueLength, byteValue.Length);

                    // The copied part must still fit in Packet, or Array.Copy throws.
                    System.Array.Copy(byteValue, 0, Packet, offset, valueBytes);

                    // For a 10-byte field holding "ABC", bytes offset+3 to offset+9 are zeroed,
                    // clipped at the end of the packet, so GetString stops after "ABC".
                    int packOffset = offset + valueBytes;

                    //Clear any extra data overhang in the packet
                    if (valueBytes < ValueDefinition.ValueLength && packOffset < Packet.Length)
                        System.Array.Clear(Packet, packOffset, System.Math.Min(Packet.Length - packOffset, ValueDefinition.ValueLength - valueBytes));
                }
            }
        }

        /// <summary>
        /// Sets a value from a string datatype into the Packet
        /// </summary>
        /// <param name="ValueDefinition">A ByteValueStruct reference that describes the packet byte offset, bit offset, and the value that is being set.</param>
        /// <param name="Packet">The byte array packet in which the value will be placed</param>
        /// <param name="Value">The string value to be placed into the ByteArray</param>
        public static void SetValue(ByteValueStruct ValueDefinition, ref byte[] Packet, string Value)
        {
            SetValue(ValueDefinition, 0, ref Packet, Value);
        }

        /// <summary>
        /// Gets the long typed value defined by a ByteValueStruct from a bytearray
        /// </summary>
        /// <param name="ValueDefinition">A ByteValueStruct reference that describes the packet byte offset, bit offset, and the value that is being retrieved.</param>
        /// <param name="ExtraByteOffset">Additional byte offset that will be applied to byte offset found in ValueDefinition.  This is usually used for array packet indexes.</param>
        /// <param name="Packet">The byte array packet in which the value will be retrieved</param>
        /// <returns>The long integer value as defined by ByteValueStruct</returns>
        public static long GetValue(ByteValueStruct ValueDefinition, int ExtraByteOffset, byte[] Packet)
        {
            long value = 0;

            // An empty definition or a null packet returns 0, which callers cannot tell apart from
            // a stored zero.
            if (ValueDefinition.BitLength == 0 || Packet == null)
                return value;

            int offset = ValueDefinition.ByteOffset + ExtraByteOffset;

            // Lengths not listed here leave value at 0.
            switch (ValueDefinition.BitLength)
            {
                case 1:
                case 2:
                case 3:
                case 4:
                case 5:
                case 6:
                case 7:
                    byte valueMask = 0xff;
                    valueMask >>= 8 - ValueDefinition.BitLength;
                    // The byte is shifted down before masking, so a 3-bit field at shift 3 in byte
                    // 0x38 reads as 7. Sub-byte fields always read as unsigned.
                    value = Packet[offset] >> ValueDefinition.BitShift;
                    value &= valueMask;
                    break;
                case 8:
                    value = Packet[offset];
                    break;
                // Signed 16-bit fields are sign-extended to long. Bytes FF FE read as -2 signed
                // and 65534 unsigned.
                case 16:
                    if (ValueDefinition.Signed)
                        value = ToShort(Packet, offset, 2);
                    else
                        value = ToUshort(Packet, offset, 2);
                    break;
                // Likewise, bytes FF FF FF FF read as -1 signed and 4294967295 unsigned.
                case 32:
                    if (ValueDefinition.Signed)
                        value = ToInt(Packet, offset, 4);
                    else
                        value = ToUint(Packet, offset, 4);
                    break;
                case 64:
                    value = ((long)ToUint(Packet, offset, 4) << 32) | ToUint(Packet, offset + 4, 4);
                    break;
            }

            return value;
        }

        /// <summary>
        /// Gets the long typed value defined by a ByteValueStruct from a bytearray
        /// </summary>
        /// <param name="ValueDefinition">A ByteValueStruct reference that describes the packet byte offset, bit offset, and the value that is being retrieved.</param>
        /// <param name="Packet">The byte array packet in which the value will be retrieved</param>
        /// <returns>The long integer value as defined by ByteValueStruct</returns>
        public static long GetValue(ByteValueStruct ValueDefinition, byte[] Packet)
        {
            return GetValue(ValueDefinition, 0, Packet);
        }

        /// <summary>
        /// Gets the string typed value defined by a ByteValueStruct from a bytearray
        /// </summary>
        /// <param name="ValueDefinition">A ByteValueStruct reference that describes the packet byte offset, bit offset, and the value that is being retrieved.</param>
        /// <param name="ExtraByteOffset">Additional byte offset that will be applied to byte offset found in ValueDefinition.  This is usually used for array packet indexes.</param>
        /// <param name="Packet">The byte array packet in which the value will be retrieved</param>
        /// <returns>The string value as defined by ByteValueStruct</returns>
        public static string GetString(ByteValueStruct ValueDefinition, int ExtraByteOffset, byte[] Packet)
        {
            if (ValueDefinition.BitLength == 0 || Packet == null)
                return "";

            int offset = ValueDefinition.ByteOffset + ExtraByteOffset;

            ASCIIEncoding ascEnc = new ASCIIEncoding();
            // The length comes from BitLength / 8, not from the packet. The range must lie inside
            // Packet, or GetString throws ArgumentOutOfRangeException.
            int len = ValueDefinition.BitLength / 8;

            string val = ascEnc.GetString(Packet, offset, len);

            // Text ends at the first zero byte, matching the zero padding SetValue writes. Without
            // a zero byte the whole field is returned.
            int nullIndex = val.IndexOf('\0');

            if (nullIndex == -1)
                nullIndex = len;

            return val.Substring(0, nullIndex);
        }

        /// <summary>
        /// Gets the string typed value defined by a ByteValueStruct from a bytearray
        /// </summary>
        /// <param name="ValueDefinition">A ByteValueStruct reference that describes the packet byte offset, bit offset, and the value that is being retrieved.</param>
        /// <param name="Packet">The byte array packet in which the value will be retrieved</param>
        /// <returns>The string value as defined by ByteValueStruct</returns>
        public static string GetString(ByteValueStruct ValueDefinition, byte[] Packet)
        {
            return GetString(ValueDefinition, 0, Packet);
        }

        /// <summary>
        /// Returns the minimum and maximum values of the ByteValueStruct passed
        /// </summary>
        /// <param name="valueInformation">ByteValueStruct with BitLength and Signed specified.</param>
        /// <param name="zeroNotAllowed">Shift minimum value by 1 if true</param>
        /// <param name="minValue">calculated minimum value</param>
        /// <param name="maxValue">calculated maximum value</param>
        public static void ValueRange(ByteValueStruct valueInformation, bool zeroNotAllowed, out long minValue, out long maxValue)
        {
            // zeroNotAllowed only raises the minimum of unsigned values. Signed ranges ignore it.
            if (valueInformation.Signed)
            {
                // 2^n / 2 = 2^(n-1), so 16 bits gives -32768 to 32767.
                maxValue = (long)System.Math.Pow(2, valueInformation.BitLength) / 2;
                minValue = -maxValue;
                maxValue = maxValue - 1;
            }
            else
            {
                // 8 bits gives 0 to 255, or 1 to 255 when zero is not allowed. A 1-bit Boolean
                // gives 0 to 1.
                maxValue = (long)System.Math.Pow(2, valueInformation.BitLength) - 1;
                if (zeroNotAllowed)
                    minValue = 1;
                else
                    minValue = 0;
            }
        }

        /// <summary>
        /// Converts a hex formatted string into a bytearray.  Hex formatted string is the same string as returned by ToHexString.
        /// </summary>
        /// <param name="SourceString">string in hexadecimal format.  Example: 0123456789ABCDEF</param>
        /// <returns>byte array representation of passed in hex string.</returns>
        public static byte[] FromHexString(string SourceString)
        {
            // Null input throws NullReferenceException from Trim. Blank input returns null rather
            // than an empty array.
            string SourceStringTrimmed = SourceString.Trim();
            byte[] byteArray;

            ASCIIEncoding ascEnc = new ASCIIEncoding();

            if (SourceStringTrimmed.Length > 0)
            {
                // An odd digit count rounds up. "ABC" gives two bytes, AB and 0C, with the lone
                // last digit becoming the low nibble of its own byte.
                int StrLen = (int)System.Math.Ceiling((double)SourceStringTrimmed.Length / 2);
                byteArray = new byte[StrLen];
                for (int i = 0; i < StrLen; i++)
                {
                    if (SourceStringTrimmed.Length >= (i * 2) + 1)
                    {
                        byte[] StrByte;
                        if (SourceStringTrimmed.Length >= (i * 2) + 2)
                            StrByte = ascEnc.GetBytes(SourceStringTrimmed.Substring(i * 2, 2));
                        else
                            StrByte = ascEnc.GetBytes(SourceStringTrimmed.Substring(i * 2, 1));

                        byte chrVal = 0;

                        if (StrByte.Length > 1)
                        {
                            chrVal = (byte)(HexByte(StrByte[0]) << 4);
                            chrVal += HexByte(StrByte[1]);
                        }
                        else if (StrByte.Length == 1)
                            chrVal = HexByte(StrByte[0]);

                        byteArray[i] = chrVal;
                    }
                }
                return byteArray;
            }
            else
                return null;
        }

        /// <summary>
        /// Parses a hex formatted string into a numeric value.  Hex formatted string is the same string as returned by ToHexString.
        /// </summary>
        /// <param name="SourceString">string in hexadecimal format.  Example: 0123456789ABCDEF</param>
        /// <returns>equivalent value of passed in hex string.</returns>
        public static long ParseHexString(string SourceString)
        {
            // Null input throws NullReferenceException from Trim. Blank input returns 0.
            string SourceStringTrimmed = SourceString.Trim();
            byte[] byteArray;

            ASCIIEncoding ascEnc = new ASCIIEncoding();

            long value = 0;

            if (SourceStringTrimmed.Length > 0)
            {
                int StrLen = (int)System.Math.Ceiling((double)SourceStringTrimmed.Length / 2);


                for (int i = 0; i < StrLen; i++)
                {
                    if (SourceStringTrimmed.Length >= (i * 2) + 1)
                    {
                        byte[] StrByte;

                        if (SourceStringTrimmed.Length >= (i * 2) + 2)
                            StrByte = ascEnc.GetBytes(SourceStringTrimmed.Substring(i * 2, 2));
                        else
                            StrByte = ascEnc.GetBytes(SourceStringTrimmed.Substring(i * 2, 1));

                        if (StrByte.Length > 1)
                        {
                            // Digits shift in four bits at a time, so an odd trailing digit adds a
                            // single nibble and "ABC" gives 0xABC. Beyond 16 digits the leading
                            // digits shift out of the long.
                            value = value << 4;
                            value += (long)HexByte(StrByte[0]);
                            value = value << 4;
                            value += (long)HexByte(StrByte[1]);
                        }
                        else if (StrByte.Length == 1)
                        {
                            value = value << 4;
                            value += (long)HexByte(StrByte[0]);
                        }
                    }
                }
                return value;
            }
            else
                return 0;
        }

        /// <summary>
        /// Parses delimited hex, the inverse of ToHexString(byte[], char), so "0102:03" with ':'
        /// gives 01 02 03. Each segment yields one byte, or two when it is longer than two
        /// characters. Characters past the fourth are ignored.
        /// </summary>
        public static byte[] FromHexString(string SourceString, char Delimiter)
        {
            string SourceStringTrimmed = SourceString.Trim();
            string[] segments;
            byte[] tempArray, byteArray;

            ASCIIEncoding ascEnc = new ASCIIEncoding();

            if (SourceStringTrimmed.Length > 0)
            {
                int byteLen, arrayIndexer;
                
                byteLen = 0;

                segments = SourceStringTrimmed.Split(Delimiter);

                // This sizing pass must match the second loop, which writes one byte for segments
                // of up to 2 characters and two bytes for 3 or more.
                for (int i = 0; i < segments.Length; i++)
                {
                    byteLen++;
                    if (segments[i].Length > 2)
                        byteLen++;
                }

                byteArray = new byte[byteLen];

                arrayIndexer = 0;

                for (int i = 0; i < segments.Length; i++)
                {
                    // An empty segment, from adjacent delimiters, writes nothing and leaves its
                    // counted byte at 0.
                    tempArray = ascEnc.GetBytes(segments[i]);

                    byte chrVal = 0;

                    if (tempArray.Length > 1)
                    {
                        chrVal = (byte)(HexByte(tempArray[0]) << 4);
                        chrVal += HexByte(tempArray[1]);

                        byteArray[arrayIndexer++] = chrVal;

                        if (tempArray.Length > 3)
                        {
                            chrVal = (byte)(HexByte(tempArray[2]) << 4);
                            chrVal += HexByte(tempArray[3]);

                            byteArray[arrayIndexer++] = chrVal;
                        }
                        else if (tempArray.Length == 3)
                        {
                            chrVal = HexByte(tempArray[2]);

                            byteArray[arrayIndexer++] = chrVal;
                        }
                    }
                    else if (tempArray.Length == 1)
                    {
                        chrVal = HexByte(tempArray[0]);

                        byteArray[arrayIndexer++] = chrVal;
                    }
                }

                return byteArray;
            }
            else
                return null;
        }

        /// <summary>
        /// Maps ASCII '0'-'9', 'A'-'F' and 'a'-'f' to 0-15. Any other byte gives 0, so bad digits
        /// raise no error.
        /// </summary>
        private static byte HexByte(byte HexValue)
        {
            byte ByteValue;
            if (HexValue > 47 && HexValue < 58)
                ByteValue = (byte)(HexValue - 48);
            else if (HexValue > 64 && HexValue < 71)
                ByteValue = (byte)(HexValue - 55);
            else if (HexValue > 96 && HexValue < 103)
                ByteValue = (byte)(HexValue - 87);
            else
                ByteValue = 0;

            return ByteValue;
        }

        /// <summary>
        /// Converts a bytearray to a string of hexadecimal values
        /// </summary>
        /// <param name="ByteArray">Byte array that will be converted to a string</param>
        /// <returns>Hexadecimal coded format of passed in byte array</returns>
        public static string ToHexString(byte[] ByteArray)
        {
            // A null array gives an empty string. Otherwise the result has two uppercase digits
            // per byte.
            System.Text.StringBuilder sb;

            try
            {
                sb = new System.Text.StringBuilder();

                if (ByteArray != null)
                {
                    foreach (byte b in ByteArray)
                    {
                        // Values below 16 are padded to two digits so the text splits back into
                        // pairs in FromHexString.
                        if (b < 16)
                            sb.Append("0");
                        sb.Append(b.ToString("x"));
                    }
                }
            }
            catch
            {
                sb = null;
            }

            return sb.ToString().ToUpper();
        }

        public static string ToHexString(byte[] ByteArray, char Delimiter)
        {
            System.Text.StringBuilder sb;

            try
            {
                sb = new System.Text.StringBuilder();

                if (ByteArray != null)
                {
                    
                    for (int i = 0; i < ByteArray.Length; i++)
                    {
                        // A delimiter goes before every even index except the first, grouping two
                        // bytes, so 01 02 03 gives "0102:03" with ':'.
                        if (i > 0 && i % 2 == 0)
                            sb.Append(Delimiter);

                        if (ByteArray[i] < 16)
                            sb.Append("0");

                        sb.Append(ByteArray[i].ToString("x"));
                    }
                }
            }
            catch
            {
                sb = null;
            }

            return sb.ToString().ToUpper();
        }

        /// <summary>
        /// Shifts bits up, used for incorporating shifted upper bits into an array index.
        /// </summary>
        /// <param name="lValue">Value to shift</param>
        /// <param name="iBits">Number of bits to shift up</param>
        public static ulong ShiftUp(ulong lValue, int iBits)
        {
            ulong lReturnValue;

            // For ulong, C# uses only the low six bits of the shift count, so shifting by 64
            // returns lValue unchanged. Bits pushed past bit 63 are lost.
            lReturnValue = lValue << iBits;

            return lReturnValue;
        }

        #region Multi-Byte Conversion FunctionsAnd Checksum

        /// <summary>
        /// Converts a set of bytes in a byte array to a uint32.  Byte position 0 is most significant.
        /// </summary>
        /// <param name="byList">byte array to convert</param>
        /// <param name="iOffset">byte array offset</param>
        /// <param name="iBytes">must be between 1 and 4 for valid data</param>
        /// <returns>converted uint32 value</returns>
        public static uint ToUint(byte[] byList, int iOffset, int iBytes)
        {
            // Counts above 4 are cut to 4, so only the first four bytes from iOffset are read.
            uint iReturn = 0;

            // Power bit shifting to combine 1 to 4 bytes into one 32 bit int
            if (iBytes > 4)
                iBytes = 4;

            // A null or too-short array returns 0 instead of throwing, and so does an iBytes of 0
            // or less. Bytes 12 34 56 78 give 0x12345678.
            if (byList != null && byList.Length >= (iOffset + iBytes))
            {
                for (int i = 0; i < iBytes; i++)
                {
                    iReturn <<= 8;
                    iReturn += byList[iOffset + i];
                }
            }

            return iReturn;
        }

        /// <summary>
        /// Converts a set of bytes in a byte array to an int32.  Byte position 0 is most significant.
        /// </summary>
        /// <param name="byList">byte array to convert</param>
        /// <param name="iOffset">byte array offset</param>
        /// <param name="iBytes">must be between 1 and 4 for valid data</param>
        /// <returns>converted int32 value</returns>
        public static int ToInt(byte[] byList, int iOffset, int iBytes)
        {
            // The cast keeps the bit pattern, so FF FF FF FF gives -1. With fewer than 4 bytes
            // there is no sign extension, so FF alone gives 255.
            return (int)ToUint(byList, iOffset, iBytes);
        }

        /// <summary>
        /// Converts a set of bytes in a byte array to an Int16.  Byte position 0 is most significant.
        /// </summary>
        /// <param name="byList">byte array to convert</param>
        /// <param name="iOffset">byte array offset</param>
        /// <param name="iBytes">must be 2 for valid data</param>
        /// <returns>converted int16 value</returns>
        public static Int16 ToShort(byte[] byList, int iOffset, int iBytes)
        {
            // Power bit shifting to combine 2 bytes into one 16 bit short
            if (iBytes > 2)
                iBytes = 2;
            // With 2 bytes the result fits 0 to 65535 and the Int16 cast reinterprets it, so FF FE
            // gives -2. A 1-byte read is never negative.
            return (Int16)ToInt(byList, iOffset, iBytes);
        }

        /// <summary>
        /// Converts a set of bytes in a byte array to an UInt16.  Byte position 0 is most significant.
        /// </summary>
        /// <param name="byList">byte array to convert</param>
        /// <param name="iOffset">byte array offset</param>
        /// <param name="iBytes">must be 2 for valid data</param>
        /// <returns>converted int16 value</returns>
        public static UInt16 ToUshort(byte[] byList, int iOffset, int iBytes)
        {
            // Power bit shifting to combine 2 bytes into one 16 bit short
            if (iBytes > 2)
                iBytes = 2;
            return (UInt16)ToUint(byList, iOffset, iBytes);
        }

        /// <summary>
        /// Perform a Block Check Character checksum over a bytearray.
        /// </summary>
        /// <param name="ByteList">byte array used in calculation</param>
        /// <param name="Mask">value mask used in calculation.  This is applied before the inverse.</param>
        /// <returns>returns totalled value and then inverted</returns>
        public static long BCC(byte[] ByteList, long Mask)
        {
            // Bytes are summed in a long, so no carry is lost before masking. Bytes 01 02 with
            // Mask 0xFF total 3, and inverting and masking gives 0xFC. A null array gives Mask
            // itself.
            long total = 0;

            if (ByteList != null)
            {
                for (int i = 0; i < ByteList.Length; i++)
                {
                    total += (int)ByteList[i];
                }
            }

            return ~total & Mask;
        }
        #endregion

        /// <summary>
        /// Retrieves ByteValueStruct value definition from provided list.
        /// </summary>
        public static ByteValueStruct GetByteValueInfo(ByteValueStruct[] byteInformation, int valueIndexer)
        {
            // When nothing is found, this returns a default struct with BitLength 0, which
            // SetValue and GetValue treat as empty, and ValueIndexer 0. If indexers repeat, the
            // first match wins.
            ByteValueStruct byteInfo = new ByteValueStruct();

            for (int i = 0; i <= byteInformation.Length - 1; i++)
            {
                if (byteInformation[i].ValueIndexer == valueIndexer)
                {
                    byteInfo = byteInformation[i];
                    break;
                }
            }

            return byteInfo;
        }

        public static ByteValueStruct GetByteValueInfo(ByteValueStruct[] byteInformation, string valueName)
        {
            // Throws ArgumentException carrying the name when no entry matches.
            return GetByteValueInfo(byteInformation, valueName, true);
        }

        public static ByteValueStruct GetByteValueInfo(ByteValueStruct[] byteInformation, string valueName, bool exceptionOnNotFound)
        {
            bool found = false;
            ByteValueStruct byteInfo = new ByteValueStruct();

            for (int i = 0; i <= byteInformation.Length - 1; i++)
            {
                // Names compare ordinally and case-sensitively, and the first match wins.
                if (byteInformation[i].Name == valueName)
                {
                    byteInfo = byteInformation[i];
                    found = true;
                    break;
                }
            }

            // Without the exception the caller gets a default struct with BitLength 0, so later
            // reads return 0 and writes do nothing.
            if (!found)
                if (exceptionOnNotFound)
                    throw new System.ArgumentException(valueName);

            return byteInfo;
        }

        /// <summary>
        /// Struct that holds byte based extraction information.  This data can be used to determine extraction/assignment from byte arrays.
        /// </summary>
        public struct ByteValueStruct
        {
            /// <summary>
            /// Being a struct, this is copied on assignment. Setting a property on the value
            /// returned by GetByteValueInfo does not change the array entry.
            /// </summary>
            private int m_byteOffset,
                        m_bitOffset,
                        m_bitShift,
                        m_bitLength;

            private bool m_valueSigned;
            private string m_valueName;

            /// <summary>
            /// Name of the value.
            /// </summary>
            [System.Xml.Serialization.XmlAttribute]
            public string Name
            {
                get { return m_valueName; }
                set { m_valueName = value; }
            }

            private string m_valueDescription;

            private string m_valueCategory;

            /// <summary>
            /// Value category.
            /// </summary>
            [System.Xml.Serialization.XmlAttribute]
            public string Category
            {
                get { return m_valueCategory; }
                set { m_valueCategory = value; }
            }

            private bool m_readOnly;

            private int m_valueIndexer;

            private string m_TypeName;

            /// <summary>
            /// .NET framework type name of the value.  Setting it updates the bit length and sign of the value.
            /// </summary>
            [System.Xml.Serialization.XmlAttribute]
            public string TypeName
            {
                get { return m_TypeName; }
                set
                {
                    this.m_TypeName = value;
                    // SetBitLength changes the length and sign but not BitOffset or the stored
                    // shift. An unknown name keeps the current length and clears Signed.
                    SetBitLength(this.m_TypeName);
                }
            }

            /// <summary>
            /// Byte offset of the value.
            /// </summary>
            [System.Xml.Serialization.XmlAttribute]
            public int ByteOffset
            {
                get { return m_byteOffset; }
                set
                {
                    m_byteOffset = value;
                }
            }

            /// <summary>
            /// Offset of the value's first bit from the most significant bit of the byte.
            /// </summary>
            /// <returns>Bit Offset</returns>
            [System.Xml.Serialization.XmlAttribute]
            public int BitOffset
            {
                get { return m_bitOffset; }
                set
                {
                    // BitOffset and BitLength both go through SetBitShift with the other's current
                    // value, so the shift is right whichever is assigned last, as in any XML
                    // attribute order.
                    SetBitShift(value, m_bitLength);
                }
            }

            /// <summary>
            /// Returns the bit-length of the value.
            /// </summary>
            /// <returns>Bit Length</returns>
            [System.Xml.Serialization.XmlAttribute]
            public int BitLength
            {
                get { return m_bitLength; }
                set { SetBitShift(m_bitOffset, value); }
            }

            /// <summary>
            /// Description or comments. Includes type name and value ranges.
            /// </summary>
            [System.Xml.Serialization.XmlAttribute]
            public string Description
            {
                get
                {
                    System.Text.StringBuilder sb = new System.Text.StringBuilder();

                    if (m_TypeName != null && m_TypeName.Length > 0)
                    {
                        sb.Append(m_TypeName);
                        sb.Append(" ");
                    }

                    // NumericType includes Boolean, so a 1-bit value shows Min:0 Max:1.
                    if (m_bitLength > 0 && this.NumericType)
                    {
                        long minValue, maxValue;

                        ByteConvert.ValueRange(this, false, out minValue, out maxValue);
                        sb.Append("Min:");
                        sb.Append(minValue.ToString());
                        sb.Append(" Max:");
                        sb.Append(maxValue.ToString());
                    }

                    // A length above 1 means a type name or range was added, and the stored
                    // description then goes on its own first line. Otherwise the stored text is
                    // returned as is, which may be null.
                    if (sb.Length > 1)
                    {
                        if (m_valueDescription != null && m_valueDescription.Length > 0)
                            sb.Insert(0, m_valueDescription + System.Environment.NewLine);
                        return sb.ToString();
                    }
                    return m_valueDescription;
                }
                set { m_valueDescription = value; }
            }

            /// <summary>
            /// Is this value supposed to be readonly.
            /// </summary>
            [System.Xml.Serialization.XmlAttribute]
            public bool ReadOnly
            {
                get { return m_readOnly; }
                set { m_readOnly = value; }
            }

            /// <summary>
            /// true if the value is a signed value, false if the value is an unsigned value.
            /// </summary>
            public bool Signed
            {
                // With no setter, XmlSerializer does not round-trip this. The sign comes only from
                // TypeName or a constructor.
                get { return m_valueSigned; }
            }

            /// <summary>
            /// Is this value definition a boolean.
            /// </summary>
            public bool IsBoolean
            {
                // Any 1-bit field counts as Boolean, whatever TypeName says.
                get { return m_bitLength == 1; }
            }

            internal int BitShift
            {
                get { return m_bitShift; }
            }

            /// <summary>
            /// Byte length of the value.
            /// </summary>
            public int ValueLength
            {
                // Whole bytes only. Fields under 8 bits give 0, so string writes to them copy
                // nothing.
                get { return m_bitLength / 8; }
            }

            /// <summary>
            /// Unique indexer of the value.
            /// </summary>
            public int ValueIndexer
            {
                get { return m_valueIndexer; }
            }

            /// <summary>
            /// Calculates a bit shift value from the byte that is being set or retrieved.
            /// </summary>
            /// <param name="bitOffset"></param>
            /// <param name="valueBitLength"></param>
            private void SetBitShift(int bitOffset, int valueBitLength)
            {
                m_bitOffset = bitOffset;
                m_bitLength = valueBitLength;
                // Shift counts from the least significant bit, offset from the most significant.
                // Offset 2 with length 3 gives 8 - 5 = 3, so the field sits under mask 0x38.
                // Fields of 8 bits or more get a shift of zero or below, which only the sub-byte
                // paths would use.
                m_bitShift = 8 - (m_bitOffset + m_bitLength);
                GetType();
            }

            private void SetBitLength(string typeName)
            {
                switch (typeName)
                {
                    case "Boolean":
                        m_bitLength = 1;
                        m_valueSigned = false;
                        break;
                    case "Byte":
                        m_bitLength = 8;
                        m_valueSigned = false;
                        break;
                    case "Int16":
                        m_bitLength = 16;
                        m_valueSigned = true;
                        break;
                    case "UInt16":
                        m_bitLength = 16;
                        m_valueSigned = false;
                        break;
                    case "Int32":
                        m_bitLength = 32;
                        m_valueSigned = true;
                        break;
                    case "UInt32":
                        m_bitLength = 32;
                        m_valueSigned = false;
                        break;
                    case "Int64":
                        m_bitLength = 64;
                        m_valueSigned = true;
                        break;
                    case "UInt64":
                        m_bitLength = 64;
                        m_valueSigned = false;
                        break;
                    default:
                        m_valueSigned = false;
                        break;
                }
            }

            public bool NumericType
            {
                get
                {
                    bool bReturn = false;

                    switch (this.m_TypeName)
                    {
                        case "Byte":
                        case "Int16":
                        case "UInt16":
                        case "Int32":
                        case "UInt32":
                        case "Int64":
                        case "UInt64":
                        case "Boolean":
                            bReturn = true;
                            break;
                        default:
                            bReturn = false;
                            break;
                    }

                    return bReturn;
                }
            }

            public ByteValueStruct(int byteOffset, int bitOffset, int valueBitLength)
            {
                this.m_TypeName = null;
                m_valueIndexer = -1;
                m_readOnly = false;
                m_valueCategory = string.Empty;
                m_valueDescription = string.Empty;
                m_valueName = string.Empty;
                m_valueSigned = false;
                m_bitShift = 0;
                m_bitOffset = 0;
                m_bitLength = 0;
                m_byteOffset = byteOffset;
                SetBitShift(bitOffset, valueBitLength);
            }

            public ByteValueStruct(int byteOffset, int bitOffset, int valueBitLength, string valueName)
            {
                this.m_TypeName = null;
                m_valueIndexer = -1;
                m_readOnly = false;
                m_valueCategory = string.Empty;
                m_valueDescription = string.Empty;
                m_valueName = string.Empty;
                m_valueSigned = false;
                m_bitShift = 0;
                m_bitOffset = 0;
                m_bitLength = 0;
                m_byteOffset = byteOffset;
                m_valueName = valueName;
                SetBitShift(bitOffset, valueBitLength);
            }

            public ByteValueStruct(int byteOffset, int bitOffset, int valueBitLength, bool valueSigned, string valueName)
            {
                this.m_TypeName = null;
                m_valueIndexer = -1;
                m_readOnly = false;
                m_valueCategory = string.Empty;
                m_valueDescription = string.Empty;
                m_valueName = string.Empty;
                m_bitShift = 0;
                m_bitOffset = 0;
                m_bitLength = 0;
                m_byteOffset = byteOffset;
                m_valueName = valueName;
                m_valueSigned = valueSigned;
                SetBitShift(bitOffset, valueBitLength);
            }

            public ByteValueStruct(int byteOffset, int bitOffset, int valueBitLength, string valueName, int valueIndexer)
            {
                this.m_TypeName = null;
                m_valueIndexer = -1;
                m_readOnly = false;
                m_valueCategory = string.Empty;
                m_valueDescription = string.Empty;
                m_valueName = string.Empty;
                m_valueSigned = false;
                m_bitShift = 0;
                m_bitOffset = 0;
                m_bitLength = 0;
                m_byteOffset = byteOffset;
                m_valueName = valueName;
                m_valueIndexer = valueIndexer;
                SetBitShift(bitOffset, valueBitLength);
            }

            public ByteValueStruct(int byteOffset, int bitOffset, int valueBitLength, bool valueSigned, string valueName, int valueIndexer)
            {
                this.m_TypeName = null;
                m_readOnly = false;
                m_valueCategory = string.Empty;
                m_valueDescription = string.Empty;
                m_bitShift = 0;
                m_bitOffset = 0;
                m_valueIndexer = 0;
                m_byteOffset = byteOffset;
                m_bitLength = valueBitLength;
                m_valueName = valueName;
                m_valueSigned = valueSigned;
                m_valueIndexer = valueIndexer;
                SetBitShift(bitOffset, valueBitLength);
            }

            public ByteValueStruct(int byteOffset, int bitOffset, int valueBitLength, string valueName, int valueIndexer, string valueDescription)
            {
                this.m_TypeName = null;
                m_readOnly = false;
                m_valueCategory = string.Empty;
                m_valueSigned = false;
                m_bitShift = 0;
                m_bitOffset = 0;
                m_bitLength = 0;
                m_byteOffset = byteOffset;
                m_valueName = valueName;
                m_valueIndexer = valueIndexer;
                m_valueDescription = valueDescription;
                SetBitShift(bitOffset, valueBitLength);
            }

            public ByteValueStruct(int byteOffset, int bitOffset, int valueBitLength, bool valueSigned, string valueName, int valueIndexer, string valueDescription)
            {
                this.m_TypeName = null;
                m_readOnly = false;
                m_valueCategory = string.Empty;
                m_bitShift = 0;
                m_bitOffset = 0;
                m_bitLength = 0;
                m_byteOffset = byteOffset;
                m_valueName = valueName;
                m_valueSigned = valueSigned;
                m_valueIndexer = valueIndexer;
                m_valueDescription = valueDescription;
                SetBitShift(bitOffset, valueBitLength);
            }

            public ByteValueStruct(int byteOffset, int bitOffset, int valueBitLength, bool valueSigned, string valueName, int valueIndexer, string valueCategory, string valueDescription, bool valueReadOnly)
            {
                this.m_TypeName = null;
                m_bitShift = 0;
                m_bitOffset = 0;
                m_bitLength = 0;
                m_byteOffset = byteOffset;
                m_valueName = valueName;
                m_valueSigned = valueSigned;
                m_valueIndexer = valueIndexer;
                m_valueCategory = valueCategory;
                m_valueDescription = valueDescription;
                m_readOnly = valueReadOnly;
                SetBitShift(bitOffset, valueBitLength);
            }

            /// <summary>
            /// Type-name constructor. Offset and shift stay 0, so a "Boolean" made here occupies
            /// the least significant bit of its byte, and an unknown type name leaves BitLength 0.
            /// </summary>
            public ByteValueStruct(int byteOffset, string valueName, string valueCategory, string typeName, string valueDescription)
            {
                m_valueIndexer = -1;
                m_readOnly = false;
                m_valueSigned = false;
                m_bitShift = 0;
                m_bitOffset = 0;
                m_bitLength = 0;

                m_byteOffset = byteOffset;
                m_valueName = valueName;
                m_valueCategory = valueCategory;
                m_valueDescription = valueDescription;

                m_TypeName = typeName;

                SetBitLength(m_TypeName);
            }

            public ByteValueStruct(int byteOffset, string valueName, string valueCategory, int bitOffset, int valueBitLength, string valueDescription)
            {
                m_valueIndexer = -1;
                m_readOnly = false;
                m_bitShift = 0;
                m_bitOffset = 0;
                m_bitLength = 0;
                m_valueSigned = false;

                m_byteOffset = byteOffset;
                m_valueName = valueName;
                m_valueCategory = valueCategory;
                m_valueDescription = valueDescription;

                // The bit-field constructor labels the value Boolean or Byte so NumericType holds.
                // The name is not run through SetBitLength, so the width passed in is kept.
                if (valueBitLength == 1)
                    m_TypeName = "Boolean";
                else
                    m_TypeName = "Byte";

                SetBitShift(bitOffset, valueBitLength);
            }

            public override string ToString()
            {
                try
                {
                    return string.Format("ByteOffset: {0,-3} BitOffset: {1,-3} BitShift: {4,-3} Width: {2,-3} Param: {3}", m_byteOffset, m_bitOffset, m_bitLength, m_valueName, m_bitShift);
                }
                catch
                {
                    return null;
                }
            }
        }
    }
}
