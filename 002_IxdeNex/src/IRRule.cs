/*
 * Represents one rule that ties a named IR code on a port to an action. It converts to and from a
 * framed record: 0x7b, 2-byte length, port byte, type byte, 4-byte action address, 2-byte name
 * length, ASCII name, code bytes produced by IRFunction, 0x7d. The code is kept as a string and
 * converted through IRFunction in both directions.
 */
namespace IxdeNex
{
    using System;
    using System.Collections;
    using System.Text;

    public class IRRule
    {
        public ACTION_TYPE type;
        public string name = "";
        public string action_data = "";
        public IxdeNex.IRPORT_NO port;
        public string ircode_str = "";

        public IRRule(string name, IxdeNex.IRPORT_NO port, string ircode_str, ACTION_TYPE type, string action_data)
        {
            this.name = name;
            this.port = port;
            this.ircode_str = ircode_str;
            this.type = type;
            this.action_data = action_data;
        }

        public IRRule()
        {
        }

        /// <summary>
        /// Returns the action address instead of storing it, so the caller must map it to
        /// action_data. The code bytes start at offset 11 + nameLength and are length − 8 −
        /// nameLength long; the 8 counts the port, type, address and name-length fields.
        /// </summary>
        public uint FromIRRuleByte(byte[] bytes)
        {
            uint actionAddress = 0;
            if ((bytes[0] != 0x7b) || (bytes[bytes.Length - 1] != 0x7d))
            {
                throw new ArgumentException("Error : IRRule identifier not found!");
            }
            ushort length = BitConverter.ToUInt16(bytes, 1);
            this.port = (IxdeNex.IRPORT_NO) bytes[3];
            this.type = (ACTION_TYPE) bytes[4];
            actionAddress = BitConverter.ToUInt32(bytes, 5);
            ushort nameLength = BitConverter.ToUInt16(bytes, 9);
            byte[] nameBytes = new byte[nameLength];
            Array.Copy(bytes, 11, nameBytes, 0, nameBytes.Length);
            this.name = Encoding.ASCII.GetString(nameBytes);
            byte[] codeBytes = new byte[(ushort) ((length - 1) - 1 - 4 - 2 - nameLength)];
            Array.Copy(bytes, 11 + nameLength, codeBytes, 0, codeBytes.Length);
            IRFunction function = new IRFunction();
            function.Set_HEX(codeBytes);
            this.ircode_str = function.Get_STR();
            return actionAddress;
        }

        /// <summary>
        /// macro_index must be exactly 4 bytes for FromIRRuleByte to find the name length at offset
        /// 9. ToIRRulesByte supplies BitConverter bytes of a uint, and the length field, 8 + name +
        /// code, assumes that size.
        /// </summary>
        public byte[] ToIRRuleByte(byte[] macro_index)
        {
            ArrayList result = new ArrayList();
            byte[] nameBytes = Encoding.ASCII.GetBytes(this.name);
            byte[] nameLengthBytes = BitConverter.GetBytes((ushort) nameBytes.Length);
            IRFunction function = new IRFunction();
            function.Set_STR(this.ircode_str);
            byte[] codeBytes = function.Get_HEX();
            byte[] lengthBytes = BitConverter.GetBytes((ushort) ((8 + nameBytes.Length) + codeBytes.Length));
            result.Add((byte) 0x7b);
            result.AddRange(lengthBytes);
            result.Add((byte) this.port);
            result.Add((byte) this.type);
            result.AddRange(macro_index);
            result.AddRange(nameLengthBytes);
            result.AddRange(nameBytes);
            result.AddRange(codeBytes);
            result.Add((byte) 0x7d);
            return (result.ToArray(typeof(byte)) as byte[]);
        }
    }
}
