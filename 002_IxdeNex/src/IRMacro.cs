/*
 * Converts a named macro, an ordered list of IRMacroAction, to and from a framed byte record. The
 * record is 0x7b, a 4-byte length, a 2-byte name length, the ASCII name, a 1-byte action count,
 * the action records and 0x7d. BitConverter writes the numbers in host byte order.
 */
namespace IxdeNex
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Text;

    public class IRMacro
    {
        public List<IRMacroAction> actions = new List<IRMacroAction>();
        public string name = "";

        public IRMacro(string name)
        {
            this.name = name;
        }

        public IRMacro()
        {
        }

        /// <summary>
        /// The stored length covers the name-length field, name, count byte and actions, but not
        /// the frame bytes or itself. The action bytes are therefore length − 2 − nameLength − 1
        /// long, and Helper's slices must match the count byte.
        /// </summary>
        public void FromMacroByte(byte[] bytes)
        {
            if ((bytes[0] != 0x7b) || (bytes[bytes.Length - 1] != 0x7d))
            {
                throw new ArgumentException("Error : Macro identifier not found!");
            }
            uint length = BitConverter.ToUInt32(bytes, 1);
            ushort nameLength = BitConverter.ToUInt16(bytes, 5);
            byte[] nameBytes = new byte[nameLength];
            Array.Copy(bytes, 7, nameBytes, 0, nameLength);
            this.name = Encoding.ASCII.GetString(nameBytes);
            byte actionCount = bytes[7 + nameLength];
            byte[] actionBytes = new byte[((length - 2) - nameLength) - 1];
            Array.Copy(bytes, 7 + (nameLength + 1), actionBytes, 0, actionBytes.Length);
            List<byte[]> list = Helper.slice_action_entries(actionBytes);
            if (actionCount != list.Count)
            {
                throw new ArgumentException("Error: action count not match!");
            }
            for (int i = 0; i < actionCount; i++)
            {
                IRMacroAction item = new IRMacroAction();
                item.FromActionByte(list[i]);
                this.actions.Add(item);
            }
        }

        public byte[] ToMacroByte()
        {
            ArrayList result = new ArrayList();
            ArrayList actionBytes = new ArrayList();
            byte[] nameBytes = Encoding.ASCII.GetBytes(this.name);
            byte[] nameLengthBytes = BitConverter.GetBytes((ushort) nameBytes.Length);
            // The count is a single byte, so only up to 255 actions come back unchanged on
            // reading.
            byte actionCount = (byte) this.actions.Count;
            for (int i = 0; i < this.actions.Count; i++)
            {
                actionBytes.AddRange(this.actions[i].ToActionByte());
            }
            // Example: name "TV" and one 11-byte action give 2 + 2 + 1 + 11 = 16, and a 22-byte
            // record once the frame and length field are added.
            byte[] lengthBytes = BitConverter.GetBytes((uint) ((2 + nameBytes.Length) + (1 + actionBytes.Count)));
            result.Add((byte) 0x7b);
            result.AddRange(lengthBytes);
            result.AddRange(nameLengthBytes);
            result.AddRange(nameBytes);
            result.Add(actionCount);
            result.AddRange(actionBytes.ToArray(typeof(byte)) as byte[]);
            result.Add((byte) 0x7d);
            return (result.ToArray(typeof(byte)) as byte[]);
        }
    }
}
