/*
 * Converts between byte arrays and hexadecimal text. Both ByteToHex overloads map each byte to two
 * uppercase digits through a 16-entry lookup table, then either join the digit pairs directly or
 * separate them with spaces; the PacketSize overload also starts a new line after every
 * packet-many bytes. GetBytesFromHexString reverses the mapping by parsing the text two characters
 * at a time.
 */
using System;

namespace bluMemUV
{
    public class Utility
    {
        #region <--- FUNCTIONS --->
        public static string ByteToHex(byte[] bytes, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool bSpaces)
        {
            bool b_spaces = true;
            char[] hexValues = null;
            int i;
            char[] ByteTohex = null;
            string hexNew = null;
            ByteTohex = null;
            hexNew = "";
            hexValues = new char[16];
            hexValues[0] = '0';
            hexValues[1] = '1';
            hexValues[2] = '2';
            hexValues[3] = '3';
            hexValues[4] = '4';
            hexValues[5] = '5';
            hexValues[6] = '6';
            hexValues[7] = '7';
            hexValues[8] = '8';
            hexValues[9] = '9';
            hexValues[10] = 'A';
            hexValues[11] = 'B';
            hexValues[12] = 'C';
            hexValues[13] = 'D';
            hexValues[14] = 'E';
            hexValues[15] = 'F';
            // Two characters per byte, so a null array throws here and an empty array gives an
            // empty result.
            ByteTohex = new char[bytes.Length * 2];
            for (i = 0; i < bytes.Length; i += 1)
            {
                // bit shift to get high nibble only
                ByteTohex[(i * 2)] = hexValues[bytes[i] >> 4];
                // mask to remove high nibble
                ByteTohex[(i * 2) + 1] = hexValues[bytes[i] & 0x0f];
            }
            // The spaced path runs only when bSpaces is true, since b_spaces is fixed to true.
            if (bSpaces == b_spaces)
            {
                for (i = 0; i < ByteTohex.Length; i += 2)
                {
                    hexNew = hexNew + ByteTohex[i] + ByteTohex[i + 1];
                    // Separators go only between pairs, so { 0x01, 0x02 } becomes "01 02" with no
                    // trailing space.
                    if (i < (ByteTohex.Length - 2))
                    {
                        hexNew = hexNew + " ";
                    }
                }
            }
            else
            {
                hexNew = new string(ByteTohex);
            }
            return hexNew;
        }
        // With package size
        public static string ByteToHex(byte[] bytes, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool bSpaces, PacketSize packet)
        {
            bool b_spaces = true;
            char[] hexValues = null;
            int i;
            string hexNew = null;
            char[] ByteTohex = null;
            hexNew = "";
            hexValues = new char[16];
            hexValues[0] = '0';
            hexValues[1] = '1';
            hexValues[2] = '2';
            hexValues[3] = '3';
            hexValues[4] = '4';
            hexValues[5] = '5';
            hexValues[6] = '6';
            hexValues[7] = '7';
            hexValues[8] = '8';
            hexValues[9] = '9';
            hexValues[10] = 'A';
            hexValues[11] = 'B';
            hexValues[12] = 'C';
            hexValues[13] = 'D';
            hexValues[14] = 'E';
            hexValues[15] = 'F';
            ByteTohex = new char[bytes.Length * 2];
            for (i = 0; i < bytes.Length; i += 1)
            {
                // bit shift to get high nibble only
                ByteTohex[(i * 2)] = hexValues[bytes[i] >> 4];
                // mask to remove high nibble
                ByteTohex[(i * 2) + 1] = hexValues[bytes[i] & 0x0f];
            }
            // Counts the bytes already written on the current line, starting at 1 for the first
            // byte.
            int Packetpointer = 1;
            if (bSpaces == b_spaces)
            {
                for (i = 0; i < ByteTohex.Length; i += 2)
                {
                    hexNew = hexNew + ByteTohex[i] + ByteTohex[i + 1];
                    if (i < (ByteTohex.Length - 2))
                    {
                        // With Size8, the separator after the 8th byte is a newline; the counter
                        // is reset to 0 and then incremented to 1, so the next line again holds 8
                        // bytes. A packet value of 0 never matches, so output stays on one line.
                        if (packet > 0 && Packetpointer == (int)packet)
                        {
                            hexNew = hexNew + Environment.NewLine;
                            Packetpointer = 0;
                        }
                        else
                        {
                            hexNew = hexNew + " ";
                        }
                        Packetpointer++;
                    }
                }
            }
            else
            {
                // Without spaces the packet size is ignored and no line breaks are added.
                hexNew = new string(ByteTohex);
            }
            return hexNew;
        }
        public static byte[] GetBytesFromHexString(string hexString)
        {
            int i;
            byte[] returnBytes = null;
            int length = hexString.Length;

            // Input must have even length: with an odd length the last Substring call runs past
            // the end and throws, and any non-hex pair makes Convert.ToByte throw.
            returnBytes = new byte[length / 2];
            for (i = 0; i < length; i += 2)
            {
                returnBytes[i / 2] = Convert.ToByte(hexString.Substring(i, 2), 16);
            }
            return returnBytes;
        }
        #endregion
        /// <summary>
        /// Number of bytes placed on each output line by the packet overload of ByteToHex.
        /// </summary>
        public enum PacketSize
        {
            Size32 = 32,
            Size16 = 16,
            Size8 = 8
        }
    }
}
