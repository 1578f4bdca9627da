/*
 * Turns a string into a hex text and back again by rotating the bits of each UTF-8 byte. EnCrypt
 * rotates byte i left by ((i + 1) % 5) + 1 bits and writes it as two lowercase hex digits. DeCrypt
 * reads the hex pairs and rotates each byte right by the same count. The result is that
 * DeCrypt(EnCrypt(s)) gives back s whenever s fits within 125 bytes. Null or empty input gives an
 * empty string in both directions.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace TORLATIX.Data.Standards
{
    #region Crypto

    /// <summary>
    /// Static class to enrcrypt / deencrypt credentials
    /// </summary>
    public static class CatalogCrypto
    {
        /// <summary>
        /// Moves every bit one place up and wraps the top bit round to bit 0, so 0x81 becomes 0x03.
        /// </summary>
        private static byte RotateLeft(byte value)
        {
            bool highBit = (value & 0X80) == 0X80;
            value = (byte)(value & 0X7F);
            value = (byte)(value << 1);
            if (highBit) value = (byte)(value | 0X01);
            return value;
        }

        /// <summary>
        /// Undoes RotateLeft: every bit moves one place down and bit 0 wraps to bit 7, so 0x03
        /// becomes 0x81.
        /// </summary>
        private static byte RotateRight(byte value)
        {
            bool lowBit = (value & 0X01) == 0X01;
            value = (byte)(value >> 1);
            if (lowBit) value = (byte)(value | 0X80);
            return value;
        }

        public static string EnCrypt(string value)
        {
            string str = "";

            if (!String.IsNullOrEmpty(value))
            {
                try
                {
                    byte[] valueBytes = System.Text.Encoding.UTF8.GetBytes(value);

                    int length = valueBytes.Length;
                    // Longer input is cut one character at a time and ended with "..", until its
                    // UTF-8 form is no longer than 125 bytes.
                    int idx = Math.Min(124, value.Length);
                    while (length > 125)
                    {
                        valueBytes = System.Text.Encoding.UTF8.GetBytes(value.Substring(0, idx--) + "..");
                        length = valueBytes.Length;
                    }
                    for (int i = 0; i < length; i++)
                    {
                        byte oneByte = valueBytes[i];
                        // The count runs 2, 3, 4, 5, 1 for bytes 0 to 4 and then repeats; byte 0 =
                        // 0x41 turns into 0x05 after two rotations.
                        for (int j = 1; j <= (((i + 1) % 5) + 1); j++) oneByte = CatalogCrypto.RotateLeft(oneByte);
                        str += String.Format("{0:x2}", oneByte);
                    }
                }
                catch (CatalogError err)
                {
                    CatalogError._throw("CatalogCrypto", err, ErrorLevel.Medium);
                }
            }
            return str;
        }

        public static string DeCrypt(string value)
        {
            string res = "";

            if (!String.IsNullOrEmpty(value))
            {
                try
                {
                    // Each byte takes two hex characters, so if the length is odd the last
                    // character is ignored.
                    int length = value.Length / 2;

                    byte[] valueBytes = new byte[length];
                    for (int k = 0; k < length; k++)
                    {
                        string nbHex = value[2 * k].ToString() + value[(2 * k) + 1].ToString();
                        byte oneByte = Byte.Parse(nbHex, System.Globalization.NumberStyles.HexNumber);
                        for (int j = 1; j <= (((k + 1) % 5) + 1); j++) oneByte = CatalogCrypto.RotateRight(oneByte);
                        valueBytes[k] = oneByte;
                    }
                    res = System.Text.Encoding.UTF8.GetString(valueBytes);
                }
                catch (CatalogError err)
                {
                    CatalogError._throw("CatalogCrypto", err, ErrorLevel.Medium);
                }
            }
            return res;
        }

    }
    #endregion

}
