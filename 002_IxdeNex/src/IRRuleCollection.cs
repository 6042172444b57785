/*
 * Holds the IR rules and macros of a device image and moves them to and from three byte regions:
 * direct commands, macros and rules. Rules point at their action by start address. Loading fills
 * action_data_bank (address to text) from the command and macro regions before FromIRRulesByte
 * resolves each rule. Saving fills macro_index_bank (text to address) in ToMacrosByte and
 * ToDirectCmdsByte before ToIRRulesByte looks the text up.
 */
namespace IxdeNex
{
    using System;
    using System.Collections;
    using System.Collections.Generic;

    public class IRRuleCollection
    {
        /// <summary>
        /// Filled while loading: start address of each direct command or macro, mapped to the
        /// command string or macro name.
        /// </summary>
        private Dictionary<uint, string> action_data_bank = new Dictionary<uint, string>();
        private int direct_cmds_count;
        public List<IRMacro> macros = new List<IRMacro>();
        /// <summary>
        /// Filled while saving: macro name or direct command text, mapped to the address it was
        /// written at. Both kinds share the bank, so if ToMacrosByte ran first, a direct command
        /// whose text equals a macro name reuses that macro's address.
        /// </summary>
        private Dictionary<string, uint> macro_index_bank = new Dictionary<string, uint>();
        public List<IRRule> irrules = new List<IRRule>();

        public int Direct_cmd_count
        {
            get
            {
                return this.direct_cmds_count;
            }
        }

        public void FromDirectCmdsByte(uint start_address, uint direct_cmd_entries_count, byte[] bytes)
        {
            uint key = 0;
            string command = "";
            List<byte[]> list = Helper.slice_direct_cmd_entries(bytes);
            if (list.Count != direct_cmd_entries_count)
            {
                throw new ArgumentException("Error: Direct command entries count not match!");
            }
            this.direct_cmds_count = list.Count;
            int offset = 0;
            for (int i = 0; i < direct_cmd_entries_count; i++)
            {
                key = start_address + ((uint) offset);
                command = Helper.cmd_bytes_to_cmd_string(list[i]);
                // Each step adds the payload length plus 4, the 0x7b, two length bytes and 0x7d
                // that ToDirectCmdsByte puts around a command, so a 5-byte command moves the next
                // key 9 bytes on. A repeated address makes Dictionary.Add throw.
                offset += ((list[i].Length + 1) + 2) + 1;
                this.action_data_bank.Add(key, command);
            }
        }

        public void FromIRRulesByte(uint start_address, uint irrules_count, byte[] bytes)
        {
            List<byte[]> list = Helper.slice_IRRule_entries(bytes);
            if (list.Count != irrules_count)
            {
                throw new ArgumentException("Error: IRRule entries count not match!");
            }
            for (int i = 0; i < irrules_count; i++)
            {
                uint actionAddress;
                IRRule item = new IRRule();
                actionAddress = item.FromIRRuleByte(list[i]);
                // A rule whose address matches no loaded command or macro is dropped without an
                // error.
                if (this.action_data_bank.ContainsKey(actionAddress))
                {
                    item.action_data = this.action_data_bank[actionAddress];
                    this.irrules.Add(item);
                }
            }
        }

        public void FromMacrosByte(uint start_address, uint macros_count, byte[] bytes)
        {
            uint key = 0;
            List<byte[]> list = Helper.slice_macro_entries(bytes);
            if (list.Count != macros_count)
            {
                throw new ArgumentException("Error: Macro entries count not match!");
            }
            int offset = 0;
            for (int i = 0; i < macros_count; i++)
            {
                key = start_address + ((uint) offset);
                // Macro keys advance by each slice's full length, because FromMacroByte expects
                // the slice to include its own frame bytes.
                offset += list[i].Length;
                IRMacro item = new IRMacro();
                item.FromMacroByte(list[i]);
                this.macros.Add(item);
                this.action_data_bank.Add(key, item.name);
            }
        }

        /// <summary>
        /// Each distinct direct-command string is written once. Later rules with the same text
        /// reuse the first address through macro_index_bank. direct_cmds_count counts the commands
        /// written here, whatever a loaded image set it to.
        /// </summary>
        public byte[] ToDirectCmdsByte(uint start_address, out uint next_available_address)
        {
            uint address = 0;
            this.direct_cmds_count = 0;
            ArrayList result = new ArrayList();
            for (int i = 0; i < this.irrules.Count; i++)
            {
                if ((this.irrules[i].type == ACTION_TYPE.DIRECT_CMD) && !this.macro_index_bank.ContainsKey(this.irrules[i].action_data))
                {
                    // The address is start_address plus the bytes written so far. With start 100
                    // and a 3-byte first command (7 bytes framed), the next command lands at 107.
                    address = start_address + ((uint) result.Count);
                    byte[] commandBytes = Helper.cmd_string_to_cmd_bytes(this.irrules[i].action_data);
                    this.direct_cmds_count++;
                    result.Add((byte) 0x7b);
                    result.AddRange(BitConverter.GetBytes((ushort) commandBytes.Length));
                    result.AddRange(commandBytes);
                    result.Add((byte) 0x7d);
                    this.macro_index_bank.Add(this.irrules[i].action_data, address);
                }
            }
            next_available_address = (uint) (start_address + result.Count);
            return (result.ToArray(typeof(byte)) as byte[]);
        }

        public byte[] ToIRRulesByte(uint start_address)
        {
            ArrayList result = new ArrayList();
            for (int i = 0; i < this.irrules.Count; i++)
            {
                string actionData = this.irrules[i].action_data;
                // Every rule looks up its action text here, whatever its type. The matching To...
                // calls must already have run on this instance, or the rule's name is reported in
                // an ArgumentException.
                if (this.macro_index_bank.ContainsKey(actionData))
                {
                    byte[] addressBytes = BitConverter.GetBytes(this.macro_index_bank[actionData]);
                    result.AddRange(this.irrules[i].ToIRRuleByte(addressBytes));
                    continue;
                }
                throw new ArgumentException("macro name/direct command doesn't exist in IRRULE name:" + this.irrules[i].name);
            }
            return (result.ToArray(typeof(byte)) as byte[]);
        }

        public byte[] ToMacrosByte(uint start_address, out uint next_available_address)
        {
            uint address = 0;
            ArrayList result = new ArrayList();
            for (int i = 0; i < this.macros.Count; i++)
            {
                address = start_address + ((uint) result.Count);
                result.AddRange(this.macros[i].ToMacroByte());
                // Dictionary.Add throws on a repeated macro name. It also throws when this runs a
                // second time on the same instance, because nothing here clears the bank.
                this.macro_index_bank.Add(this.macros[i].name, address);
            }
            next_available_address = (uint) (start_address + result.Count);
            return (result.ToArray(typeof(byte)) as byte[]);
        }
    }
}
