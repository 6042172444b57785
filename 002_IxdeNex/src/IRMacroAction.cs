/*
 * Packs one macro step, a command string plus a delay, into a record of 0x5b, a 2-byte length, a
 * 4-byte delay, the command bytes from Helper, and 0x5d; FromActionByte reads the same layout
 * back.
 */
namespace IxdeNex
{
    using System;
    using System.Collections;

    public class IRMacroAction
    {
        public string command = "";
        public uint delay;

        public IRMacroAction(string command, ushort delay)
        {
            this.command = command;
            this.delay = delay;
        }

        public IRMacroAction()
        {
        }

        public void FromActionByte(byte[] bytes)
        {
            if ((bytes[0] != 0x5b) || (bytes[bytes.Length - 1] != 0x5d))
            {
                throw new ArgumentException("Error");
            }
            ushort length = BitConverter.ToUInt16(bytes, 1);
            this.delay = BitConverter.ToUInt32(bytes, 3);
            // The length counts the delay and the command, so the command is length − 4 bytes
            // starting after the 1 + 2 + 4 header bytes. A 3-byte command gives length 7 and an
            // 11-byte record.
            byte[] commandBytes = new byte[length - 4];
            Array.Copy(bytes, 7, commandBytes, 0, commandBytes.Length);
            this.command = Helper.cmd_bytes_to_cmd_string(commandBytes);
        }

        public byte[] ToActionByte()
        {
            ArrayList result = new ArrayList();
            byte[] commandBytes = Helper.cmd_string_to_cmd_bytes(this.command);
            byte[] delayBytes = BitConverter.GetBytes(this.delay);
            byte[] lengthBytes = BitConverter.GetBytes((ushort) (commandBytes.Length + delayBytes.Length));
            result.Add((byte) 0x5b);
            result.AddRange(lengthBytes);
            result.AddRange(delayBytes);
            result.AddRange(commandBytes);
            result.Add((byte) 0x5d);
            return (result.ToArray(typeof(byte)) as byte[]);
        }
    }
}
