/*
 * Static helpers for a byte protocol whose commands are framed by fixed marker bytes, and for
 * loading hex image text into a row_buffer. slice_payload_bytes turns text made of 8-hex-digit
 * addresses plus 512 hex digits into 256-byte writes, using convert_ascii_hex_to_hex for both
 * parts. The slice_* entry methods split a concatenated byte stream into records framed by an
 * opening marker, a two-byte length and a closing marker. cmd_bytes_to_cmd_string and
 * cmd_string_to_cmd_bytes convert a command between raw bytes and a text form where non-printable
 * bytes appear as \xHH escapes; the former checks the frame with validate_cf_command_byte first.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace IxdeNex
{
    public class Helper
    {
        /// <summary>
        /// Checks only the fixed marker bytes: 0xF2 at index 0, 0xF3 at 2, 0xF4 at 10, and 0xF5 at
        /// each of the last two positions; bytes 1, 3 to 9 and those after index 10 up to the
        /// trailer are not inspected. Any exception while indexing, such as for an array shorter
        /// than 11 bytes, is rethrown as ArgumentException, so short input throws rather than
        /// returning false.
        /// </summary>
        public static bool validate_cf_command_byte(byte[] cmd)
        {
            try
            {
                if (cmd[0] != 0xF2 || cmd[2] != 0xF3 || cmd[10] != 0xF4 || cmd[cmd.Length - 1] != 0xF5 || cmd[cmd.Length - 2] != 0xF5)
                {
                    return false;
                }
                return true;
            }
            catch
            {
                throw new ArgumentException("Error: Invalid CF Command/Action");
            }
        }

        /// <summary>
        /// Each 520-character chunk is 8 hex digits of address and 512 hex digits of data, which is
        /// 256 bytes written into buf at that address. The only shorter chunk accepted is the exact
        /// text END; anything else throws, but the chunks before it have already been written into
        /// buf.
        /// </summary>
        public static void slice_payload_bytes(string bytes_string, row_buffer buf)
        {
            List<string> lines = new List<string>();
            byte[] data;

            // Cuts the text into 520-character chunks, and any remainder becomes a final shorter
            // chunk; for example, 1043 characters give chunks of 520, 520 and 3.
            while (bytes_string.Length > 0)
            {
                if (bytes_string.Length >= (8 + 512))
                {
                    lines.Add(bytes_string.Substring(0, (8 + 512)));
                    bytes_string = bytes_string.Remove(0, (8 + 512));
                }
                else
                {
                    int Len = bytes_string.Length;
                    lines.Add(bytes_string.Substring(0, Len));
                    bytes_string = bytes_string.Remove(0, Len);
                }
            }
            for (int n = 0; n < lines.Count; n++)
            {
                if (lines[n].Length == (8 + 512))
                {
                    // The four address bytes are read by BitConverter in machine byte order, so on
                    // a little-endian machine the text 00010000 gives address 0x100.
                    UInt32 addr = System.BitConverter.ToUInt32(convert_ascii_hex_to_hex(lines[n].Substring(0, 8)), 0);
                    data = convert_ascii_hex_to_hex(lines[n].Substring(8, lines[n].Length - 8));
                    // PutBytes throws if the address plus 256 runs past the end of the buffer.
                    buf.PutBytes(data, addr, (UInt16)data.Length);
                }
                else if (lines[n] != "END")
                {
                    throw new ArgumentException("Error: Invalid image bytes!");
                }
            }
        }

        /// <summary>
        /// Splits a stream of records laid out as 0x7B, a two-byte length read by BitConverter,
        /// that many payload bytes, then 0x7D, and returns only the payloads. For example, 7B 02 00
        /// AA BB 7D yields one entry AA BB on a little-endian machine. Empty input returns an empty
        /// list, and a wrong opening or closing marker throws ArgumentException. A record cut short
        /// fails on the indexing instead.
        /// </summary>
        public static List<byte[]> slice_direct_cmd_entries(byte[] bytes)
        {
            List<byte> lst_bytes = new List<byte>();
            List<byte[]> lst_direct_cmd_entry = new List<byte[]>();

            if (bytes.Length != 0)
            {
                lst_bytes.AddRange(bytes);
                do
                {
                    if (lst_bytes[0] != 0x7B)
                    {
                        throw new ArgumentException("Error: direct command entries corrupted!");
                    }
                    UInt16 size = System.BitConverter.ToUInt16(lst_bytes.ToArray(), 1);
                    // Counts the opening marker, the length field, the payload and the closing
                    // marker.
                    int slice_size = 1 + 2 + size + 1;
                    if (lst_bytes[slice_size - 1] != 0x7D)
                    {
                        throw new ArgumentException("Error: direct command entries corrupted!");
                    }
                    byte[] slice_array = new byte[size];
                    Array.Copy(lst_bytes.ToArray(), 3, slice_array, 0, size);
                    lst_direct_cmd_entry.Add(slice_array);
                    lst_bytes.RemoveRange(0, slice_size);
                } while (lst_bytes.Count > 0);
            }

            return lst_direct_cmd_entry;
        }

        /// <summary>
        /// Like slice_direct_cmd_entries, but each record has two more bytes after the length field
        /// that the length does not count. Each returned entry is the whole record, including its
        /// markers and length.
        /// </summary>
        public static List<byte[]> slice_macro_entries(byte[] bytes)
        {
            List<byte> lst_bytes = new List<byte>();
            List<byte[]> lst_macro_entry = new List<byte[]>();

            if (bytes.Length != 0)
            {
                lst_bytes.AddRange(bytes);
                do
                {
                    if (lst_bytes[0] != 0x7B)
                    {
                        throw new ArgumentException("Error: macro entries corrupted!");
                    }
                    UInt16 size = System.BitConverter.ToUInt16(lst_bytes.ToArray(), 1);
                    // For size 3 the record spans 1 + 2 + 2 + 3 + 1 = 9 bytes, with 0x7D expected
                    // at index 8.
                    UInt16 slice_size = (UInt16)(1 + 2 + 2 + size + 1);
                    if (lst_bytes[slice_size - 1] != 0x7D)
                    {
                        throw new ArgumentException("Error: direct command entries corrupted!");
                    }
                    byte[] slice_array = new byte[slice_size];
                    Array.Copy(lst_bytes.ToArray(), 0, slice_array, 0, slice_size);
                    lst_macro_entry.Add(slice_array);
                    lst_bytes.RemoveRange(0, slice_size);
                } while (lst_bytes.Count > 0);
            }
            return lst_macro_entry;
        }

        /// <summary>
        /// Same record layout as slice_direct_cmd_entries, but each returned entry keeps the whole
        /// framed record rather than only the payload.
        /// </summary>
        public static List<byte[]> slice_IRRule_entries(byte[] bytes)
        {
            List<byte> lst_bytes = new List<byte>();
            List<byte[]> lst_IRRule_entry = new List<byte[]>();

            if (bytes.Length != 0)
            {
                lst_bytes.AddRange(bytes);
                do
                {
                    if (lst_bytes[0] != 0x7B)
                    {
                        throw new ArgumentException("Error: macro entries corrupted!");
                    }
                    UInt16 size = System.BitConverter.ToUInt16(lst_bytes.ToArray(), 1);
                    UInt16 slice_size = (UInt16)(1 + 2 + size + 1);
                    if (lst_bytes[slice_size - 1] != 0x7D)
                    {
                        throw new ArgumentException("Error: IRRule entries corrupted!");
                    }
                    byte[] slice_array = new byte[slice_size];
                    Array.Copy(lst_bytes.ToArray(), 0, slice_array, 0, slice_size);
                    lst_IRRule_entry.Add(slice_array);
                    lst_bytes.RemoveRange(0, slice_size);
                } while (lst_bytes.Count > 0);
            }
            return lst_IRRule_entry;
        }

        /// <summary>
        /// Same layout as slice_IRRule_entries, with 0x5B and 0x5D as the opening and closing
        /// markers; entries are returned with their framing.
        /// </summary>
        public static List<byte[]> slice_action_entries(byte[] bytes)
        {
            List<byte> lst_bytes = new List<byte>();
            List<byte[]> lst_action_entry = new List<byte[]>();

            if (bytes.Length != 0)
            {
                lst_bytes.AddRange(bytes);
                do
                {
                    if (lst_bytes[0] != 0x5B)
                    {
                        throw new ArgumentException("Error: action entries corrupted!");
                    }
                    UInt16 size = System.BitConverter.ToUInt16(lst_bytes.ToArray(), 1);
                    UInt16 slice_size = (UInt16)(1 + 2 + size + 1);
                    if (lst_bytes[slice_size - 1] != 0x5D)
                    {
                        throw new ArgumentException("Error: action entries corrupted!");
                    }
                    byte[] slice_array = new byte[slice_size];
                    Array.Copy(lst_bytes.ToArray(), 0, slice_array, 0, slice_size);
                    lst_action_entry.Add(slice_array);
                    lst_bytes.RemoveRange(0, slice_size);
                } while (lst_bytes.Count > 0);
            }
            return lst_action_entry;
        }

        /// <summary>
        /// Builds the escaped text form. The markers are written as fixed \xF2, \xF3, \xF4 and two
        /// \xF5, and byte 1 is always written as a two-digit hex escape. The bytes between the
        /// markers are written as literal characters when in 0x20 to 0x7F and as \xHH otherwise, so
        /// 0x41 becomes A and 0x0D becomes \x0D. Invalid framing throws ArgumentException before
        /// anything is built.
        /// </summary>
        public static string cmd_bytes_to_cmd_string(byte[] data)
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();

            if (!Helper.validate_cf_command_byte(data))
            {
                throw new ArgumentException("Error: Invalid command/actions");
            }

            sb.Append("\\xF2");
            sb.Append("\\x" + data[1].ToString("X").PadLeft(2, '0'));
            sb.Append("\\xF3");
            for (int i = 3; i < 10; i++)
            {
                if (data[i] < 0x20 || data[i] > 0x7F)
                {
                    sb.Append("\\x" + data[i].ToString("X").PadLeft(2, '0'));
                }
                else
                {
                    sb.Append(new string((char)data[i], 1));
                }
            }
            sb.Append("\\xF4");

            // Stops before the two trailing 0xF5 bytes, which are appended as fixed text below.
            for (int i = 11; i < data.Length - 2; i++)
            {
                if (data[i] < 0x20 || data[i] > 0x7F)
                {
                    sb.Append("\\x" + data[i].ToString("X").PadLeft(2, '0'));
                }
                else
                {
                    sb.Append(new string((char)data[i], 1));
                }

            }
            sb.Append("\\xF5");
            sb.Append("\\xF5");
            return sb.ToString();
        }

        /// <summary>
        /// Reverses cmd_bytes_to_cmd_string: each backslash followed by x and two hex digits
        /// becomes one byte, and every other character becomes the low byte of its char code. The
        /// result is not checked against the command frame.
        /// </summary>
        public static byte[] cmd_string_to_cmd_bytes(string data)
        {
            ArrayList t = new ArrayList();
            for (int i = 0; i < data.Length; i++)
            {
                if (data[i] == '\\' && data[i + 1] == 'x')
                {
                    string hex = data.Substring(i + 2, 2);
                    t.Add(System.Byte.Parse(hex, System.Globalization.NumberStyles.HexNumber));
                    // Together with the loop increment, this skips all four characters of the
                    // escape.
                    i += 3;
                }
                else
                {
                    t.Add((byte)data[i]);
                }
            }
            return t.ToArray(typeof(byte)) as byte[];
        }

        /// <summary>
        /// Linear scan that returns the index of the first match, or -1 when the byte is absent or
        /// data is empty.
        /// </summary>
        public static int search_index(byte[] data, byte ToSearch)
        {
            int idx = -1;
            for (int i = 0; i < data.Length; i++)
            {
                if (ToSearch == data[i])
                {
                    idx = i;
                    break;
                }
            }
            return idx;
        }

        /// <summary>
        /// True only when both arrays have the same length and equal bytes at every position.
        /// </summary>
        public static bool compare_byte_array(byte[] strA, byte[] strB)
        {
            int length = strA.Length;
            if (length != strB.Length)
                return false;
            for (int i = 0; i < length; i++)
                if (strA[i] != strB[i])
                    return false;
            return true;
        }

        /// <summary>
        /// Parses each pair of hex digits, in either letter case, into one byte. An odd trailing
        /// digit is dropped because the length is halved with integer division, so 0A1 gives the
        /// single byte 0x0A. A non-hex pair makes Byte.Parse throw.
        /// </summary>
        public static byte[] convert_ascii_hex_to_hex(string ascii_hex_string)
        {
            int HexStrLen = ascii_hex_string.Length / 2;
            byte[] ret = new byte[HexStrLen];
            for (int i = 0; i < HexStrLen; i++)
            {
                string s = ascii_hex_string.Substring(i * 2, 2);
                ret[i] = System.Byte.Parse(s, System.Globalization.NumberStyles.HexNumber);
            }
            return ret;
        }

        /// <summary>
        /// Inverse of convert_ascii_hex_to_hex, writing each byte as two uppercase digits, so the
        /// bytes 0x0A and 0xFF give 0AFF.
        /// </summary>
        public static string convert_hex_to_ascii_hex(byte[] hex)
        {
            string output = "";
            for (int ii = 0; ii < hex.Length; ii++)
            {
                output += hex[ii].ToString("X").PadLeft(2, '0');
            }
            return output;
        }
    }
}
