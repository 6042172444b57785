/*
 * Packs IR device files (CFIRX) and rule collections (CFIRRLS) into paged images at fixed
 * flash-style addresses, and unpacks them. Each writer fills a row_buffer at absolute addresses
 * and puts counts, addresses and a version into a header page. It then stores, at the image start,
 * the 32-bit sum of every byte from the end-address field through the last data byte. The output
 * is "START", then one line per 256-byte page (8 hex characters of address plus 512 of data), then
 * "END". Each reader loads the page lines, recomputes the sum and throws on a mismatch before
 * parsing entries. CFIRX occupies 0 to 0x31FFFF and CFIRRLS starts at 0x320000.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;


namespace IxdeNex
{
    #region CFIRRLSBuilder
    /// <summary>
    /// Rules image layout: a header page at 0x320000, then macro entries, direct-command entries
    /// and IR rule entries packed back to back from 0x320100.
    /// </summary>
    public class CFIRRLSBuilder
    {
        #region const
        //*******************************************
        public const UInt32 File_version = 3;	// current file version indicator
        /// <summary>
        /// Header fields are byte offsets within the first page: checksum at +0, end address +4,
        /// page count +8, and the three section start addresses at +0xC, +0x10 and +0x14. The three
        /// 16-bit entry counts follow at +0x18, +0x1A and +0x1C, with the version at +0x1E.
        /// </summary>
        public const UInt32 CFIRRLS_START_SPIADDR = 0x320000;
        public const UInt32 CFIRRLS_CHECKSUM_SPIADDR = 0x320000; //Checksum starts here
        public const UInt32 CFIRRLS_END_ADDR_SPIADDR = 0x320004; //Store end_addr
        public const UInt32 CFIRRLS_TOTAL_PAGES_SPIADDR = 0x320008; //Store total pages
        public const UInt32 CFIRRLS_MACRO_ENTRIES_START_SPIADDR = 0x32000C; //Offset of macro entries start
        public const UInt32 CFIRRLS_DIRECT_CMD_ENTRIES_START_SPIADDR = 0x320010; //Offset of direct cmd entries start
        public const UInt32 CFIRRLS_IRRULE_ENTRIES_START_SPIADDR = 0x320014; //Offset of IRRule entries start
        public const UInt32 CFIRRLS_MACRO_ENTRIES_COUNT_SPIADDR = 0x320018; //Storing how many macro entries
        public const UInt32 CFIRRLS_DIRECT_CMD_ENTRIES_COUNT_SPIADDR = 0x32001A; //Storing how many direct cmd entries
        public const UInt32 CFIRRLS_IRRULE_ENTRIES_COUNT_SPIADDR = 0x32001C; //Storing how many IRRule entries
        public const UInt32 CFIRRLS_FILE_VERSION_SPIADDR = 0x32001E; //Storing file version
        public const UInt32 CFIRRLS_MACRO_ENTRIES_SPIADDR = 0x320100;
        /// <summary>
        /// 0x320000 / 256 is page 0x3200.
        /// </summary>
        public const UInt32 CFIRRLS_FIRST_PAGE = CFIRRLS_START_SPIADDR / SIZE_OF_BOOT_PAGE;
        /// <summary>
        /// 0x3200 + 0xE00 − 1 is page 0x3FFF, so the region ends at byte 0x3FFFFF.
        /// </summary>
        public const UInt32 CFIRRLS_LAST_PAGE = CFIRRLS_FIRST_PAGE + 0xE00 - 1; //Last page
        //*******************************************

        public const Int32 SIZE_OF_START_MACRO_ID = 1;
        public const Int32 SIZE_OF_MACRO_LENGTH = 4;
        public const Int32 SIZE_OF_MACRO_NAME_LENGTH = 2;
        public const Int32 SIZE_OF_ACTION_COUNT = 1;
        public const Int32 SIZE_OF_END_MACRO_ID = 1;
        public const Int32 SIZE_OF_START_ACTION_ID = 1;
        public const Int32 SIZE_OF_ACTION_LENGTH = 2;
        public const Int32 SIZE_OF_ACTION_DELAY = 4;
        public const Int32 SIZE_OF_END_ACTION_ID = 1;
        public const Int32 SIZE_OF_START_IRRULE_ID = 1;
        public const Int32 SIZE_OF_IRRULE_LENGTH = 2;
        public const Int32 SIZE_OF_PORT_NUM = 1;
        public const Int32 SIZE_OF_ACTION_TYPE = 1;
        public const Int32 SIZE_OF_MACRO_INDEX = 4;
        public const Int32 SIZE_OF_IRRULE_NAME_LENGTH = 2;
        public const Int32 SIZE_OF_END_IRRULE_ID = 1;
        public const Int32 SIZE_OF_START_DIRECT_CMD_ID = 1;
        public const Int32 SIZE_OF_DIRECT_CMD_LENGTH = 2;
        public const Int32 SIZE_OF_END_DIRECT_CMD_ID = 1;

        /// <summary>
        /// Page size shared by the line format (512 hex characters of data) and by the page
        /// arithmetic below.
        /// </summary>
        public const Int32 SIZE_OF_BOOT_PAGE = 256;
        #endregion

        #region getBytes(IRRuleCollection IRRuleCol)
        //Convert IRRuleCollection to Array
        public static System.Array getBytes(IRRuleCollection IRRuleCol)
        {
            // Builds the whole image in a row_buffer at absolute addresses, fills in the header,
            // checksums it and cuts it into page lines.
            List<string> lines = new List<string>();
            row_buffer cfirx_buff = new row_buffer();
            UInt32 checksum = 0;

            UInt32 macro_entry_starting_addr = CFIRRLS_MACRO_ENTRIES_SPIADDR; //macros, directcmds, irrules entries start from CFIRRLS_MACRO_ENTRIES_SPIADDR
            UInt32 direct_cmd_entry_starting_addr;
            UInt32 irrule_entry_starting_addr;
            UInt16 macro_entries_size;
            UInt16 direct_cmd_entries_size;
            UInt16 irrule_entries_size;
            UInt32 end_addr;
            UInt32 total_pages;

            // The sections are chained: each To*Byte call gets its section's start address and
            // returns, through out, where the next section begins. The three sections are
            // therefore contiguous from 0x320100.
            byte[] macro_entries_array = IRRuleCol.ToMacrosByte(macro_entry_starting_addr, out direct_cmd_entry_starting_addr);
            byte[] direct_cmd_entries_array = IRRuleCol.ToDirectCmdsByte(direct_cmd_entry_starting_addr, out irrule_entry_starting_addr);
            byte[] irrule_entries_array = IRRuleCol.ToIRRulesByte(irrule_entry_starting_addr);

            cfirx_buff.PutBytes(macro_entries_array, macro_entry_starting_addr, (ushort)macro_entries_array.Length);
            cfirx_buff.PutBytes(direct_cmd_entries_array, direct_cmd_entry_starting_addr, (ushort)direct_cmd_entries_array.Length);
            cfirx_buff.PutBytes(irrule_entries_array, irrule_entry_starting_addr, (ushort)irrule_entries_array.Length);

            // These hold entry counts, not byte sizes. Each is truncated to 16 bits.
            macro_entries_size = (UInt16)(IRRuleCol.macros.Count);
            direct_cmd_entries_size = (UInt16)(IRRuleCol.Direct_cmd_count);
            irrule_entries_size = (UInt16)(IRRuleCol.irrules.Count);

            // The header page plus the three sections. For example, sections of 40, 20 and 60
            // bytes give 376 bytes, so end_addr is 0x320177 and two pages are written.
            UInt32 total_cfirx_bytes = (UInt32)(SIZE_OF_BOOT_PAGE + macro_entries_array.Length + direct_cmd_entries_array.Length + irrule_entries_array.Length); //calculate total bytes that will be writen to SPI
            end_addr = CFIRRLS_START_SPIADDR + total_cfirx_bytes - 1;

            // Rounds up: a partly filled last page still gets a line.
            total_pages = total_cfirx_bytes / SIZE_OF_BOOT_PAGE;
            if (total_cfirx_bytes % SIZE_OF_BOOT_PAGE > 0)
                total_pages++;

            cfirx_buff.PutBytes(System.BitConverter.GetBytes(end_addr), CFIRRLS_END_ADDR_SPIADDR, 4);
            cfirx_buff.PutBytes(System.BitConverter.GetBytes(total_pages), CFIRRLS_TOTAL_PAGES_SPIADDR, 4);
            cfirx_buff.PutBytes(System.BitConverter.GetBytes(macro_entry_starting_addr), CFIRRLS_MACRO_ENTRIES_START_SPIADDR, 4);			// Update offset to macro entries
            cfirx_buff.PutBytes(System.BitConverter.GetBytes(direct_cmd_entry_starting_addr), CFIRRLS_DIRECT_CMD_ENTRIES_START_SPIADDR, 4);			// Update offset to Direct Cmd entries
            cfirx_buff.PutBytes(System.BitConverter.GetBytes(irrule_entry_starting_addr), CFIRRLS_IRRULE_ENTRIES_START_SPIADDR, 4);			// Update offset to next (IRRule) entries
            cfirx_buff.PutBytes(System.BitConverter.GetBytes(macro_entries_size), CFIRRLS_MACRO_ENTRIES_COUNT_SPIADDR, 2);	// Storing how many macro entries
            cfirx_buff.PutBytes(System.BitConverter.GetBytes(direct_cmd_entries_size), CFIRRLS_DIRECT_CMD_ENTRIES_COUNT_SPIADDR, 2);	// Storing how many direct cmd entries
            cfirx_buff.PutBytes(System.BitConverter.GetBytes(irrule_entries_size), CFIRRLS_IRRULE_ENTRIES_COUNT_SPIADDR, 2);	// Storing how many IRRule entries
            // The version is written as four bytes, filling 0x32001E to 0x320021.
            cfirx_buff.PutBytes(System.BitConverter.GetBytes(File_version), CFIRRLS_FILE_VERSION_SPIADDR, 4);			// Store the file version indicator

            // The sum starts at the end-address field, so the checksum field itself is excluded
            // and writing it afterwards does not change the sum. UInt32 addition wraps in C#'s
            // default unchecked context.
            for (uint i = CFIRRLS_END_ADDR_SPIADDR; i <= end_addr; i++)
            {
                checksum += cfirx_buff.app[i];
            }
            cfirx_buff.PutBytes(BitConverter.GetBytes(checksum), CFIRRLS_START_SPIADDR, 4);

            // One page buffer is reused; each GetBytes overwrites all 256 bytes before the page is
            // converted to text.
            byte[] one_page_bytes = new byte[SIZE_OF_BOOT_PAGE];
            UInt32 addr = 0;
            string addr_string = "";

            // The readers do not accept this line; callers drop it before calling fromBytes.
            lines.Add("START");

            for (UInt32 i = 0; i < total_pages; i++)
            {
                // Page addresses are absolute (0x320000, 0x320100, …), and the reader places each
                // page by the address at the start of its line.
                addr = CFIRRLS_START_SPIADDR + i * SIZE_OF_BOOT_PAGE;
                addr_string = Helper.convert_hex_to_ascii_hex(System.BitConverter.GetBytes(addr));
                cfirx_buff.GetBytes(one_page_bytes, addr, SIZE_OF_BOOT_PAGE);
                string one_page_bytes_string = Helper.convert_hex_to_ascii_hex(one_page_bytes);
                lines.Add(addr_string + one_page_bytes_string);
            }

            lines.Add("END");

            return lines.ToArray();
        }
        #endregion

        #region fromBytes(string bytes_string)
        //Convert String to IRRuleCollection. bytes_string is result of the getBytes method.
        public static IRRuleCollection fromBytes(string bytes_string)
        {
            // Parses a rules image from a single string made of the page lines of getBytes joined
            // without separators, with "START" already removed.
            IRRuleCollection IRRuleCol = new IRRuleCollection();
            List<string> lines = new List<string>();
            row_buffer cfirx_buff = new row_buffer();
            byte[] page_buffer;
            const UInt16 BOOT_COPY_PAGE_SIZE = 256;

            //Slice the String into lines (520 bytes) for Buffer Address + Buffer Size
            while (bytes_string.Length > 0)
            {
                // Each 520-character slice is one page line: 8 hex characters of address plus 512
                // of data. A shorter remainder becomes a final slice of its own.
                if (bytes_string.Length >= ((8) + (2 * BOOT_COPY_PAGE_SIZE)))
                {
                    lines.Add(bytes_string.Substring(0, ((8) + (2 * BOOT_COPY_PAGE_SIZE))));
                    bytes_string = bytes_string.Remove(0, ((8) + (2 * BOOT_COPY_PAGE_SIZE)));
                }
                else
                {
                    int Len = bytes_string.Length;
                    lines.Add(bytes_string.Substring(0, Len));
                    bytes_string = bytes_string.Remove(0, Len);
                }
            }

            //Convert string line to bytes and copy to row_buffer
            for (int n = 0; n < lines.Count; n++)
            {
                // The only slice accepted besides full pages is exactly "END". Any other
                // remainder, or a "START" left at the front, throws instead.
                if (lines[n].Length == ((8) + (2 * BOOT_COPY_PAGE_SIZE)))	// This is an image line
                {
                    UInt32 addr = System.BitConverter.ToUInt32(Helper.convert_ascii_hex_to_hex(lines[n].Substring(0, 8)), 0);
                    page_buffer = Helper.convert_ascii_hex_to_hex(lines[n].Substring(8, lines[n].Length - 8));
                    // Each page goes to the address written at the start of its own line, so page
                    // order in the input does not matter.
                    cfirx_buff.PutBytes(page_buffer, addr, (UInt16)page_buffer.Length);
                }
                else if (lines[n] != "END")
                {
                    throw new ArgumentException("Error: Invalid CFIRRLS image bytes!");
                }
            }

            UInt32 file_checksum = 0;
            UInt32 self_checksum = 0;
            page_buffer = new byte[4];

            cfirx_buff.GetBytes(page_buffer, CFIRRLS_START_SPIADDR, 4);
            file_checksum = BitConverter.ToUInt32(page_buffer, 0);

            cfirx_buff.GetBytes(page_buffer, CFIRRLS_END_ADDR_SPIADDR, 4);
            UInt32 end_addr = BitConverter.ToUInt32(page_buffer, 0);

            cfirx_buff.GetBytes(page_buffer, CFIRRLS_TOTAL_PAGES_SPIADDR, 4);
            UInt32 total_pages = BitConverter.ToUInt32(page_buffer, 0);

            cfirx_buff.GetBytes(page_buffer, CFIRRLS_MACRO_ENTRIES_START_SPIADDR, 4);
            UInt32 macro_entry_starting_addr = BitConverter.ToUInt32(page_buffer, 0);

            cfirx_buff.GetBytes(page_buffer, CFIRRLS_DIRECT_CMD_ENTRIES_START_SPIADDR, 4);
            UInt32 direct_cmd_entry_starting_addr = BitConverter.ToUInt32(page_buffer, 0);

            cfirx_buff.GetBytes(page_buffer, CFIRRLS_IRRULE_ENTRIES_START_SPIADDR, 4);
            UInt32 irrule_entry_starting_addr = BitConverter.ToUInt32(page_buffer, 0);

            page_buffer = new byte[2];
            cfirx_buff.GetBytes(page_buffer, CFIRRLS_MACRO_ENTRIES_COUNT_SPIADDR, 2);
            UInt16 macro_entries_size = BitConverter.ToUInt16(page_buffer, 0);

            cfirx_buff.GetBytes(page_buffer, CFIRRLS_DIRECT_CMD_ENTRIES_COUNT_SPIADDR, 2);
            UInt16 direct_cmd_entries_size = BitConverter.ToUInt16(page_buffer, 0);

            cfirx_buff.GetBytes(page_buffer, CFIRRLS_IRRULE_ENTRIES_COUNT_SPIADDR, 2);
            UInt16 irrule_entries_size = BitConverter.ToUInt16(page_buffer, 0);

            // end_addr comes from the image, so it is bounded before the loop below indexes
            // row_buffer with it.
            if (end_addr >= row_buffer.TOTAL_BYTES)
            {
                throw new ArgumentException("Error: Invalid CFIRRLS image bytes!");
            }

            //Calculate checksum
            for (uint i = CFIRRLS_END_ADDR_SPIADDR; i <= end_addr; i++)
            {
                self_checksum += cfirx_buff.app[i];
            }
            if (file_checksum != self_checksum)
            {
                throw new ArgumentException("Error: Checksum doesn't match. Corrupted CFIRX file!");
            }
            // Section sizes come from differences between start addresses, and the rule section
            // runs to end_addr inclusive. With starts 0x320100, 0x320128 and 0x32013C and an end
            // of 0x320177, the sections are 40, 20 and 60 bytes.
            UInt16 macro_entry_size_ = (UInt16)(direct_cmd_entry_starting_addr - macro_entry_starting_addr);
            UInt16 direct_cmd_entry_size = (UInt16)(irrule_entry_starting_addr - direct_cmd_entry_starting_addr);
            UInt16 irrule_entry_size = (UInt16)(end_addr - irrule_entry_starting_addr + 1);

            page_buffer = new byte[macro_entry_size_];
            byte[] page_buffer1 = new byte[direct_cmd_entry_size];
            byte[] page_buffer2 = new byte[irrule_entry_size];
            cfirx_buff.GetBytes(page_buffer, macro_entry_starting_addr, macro_entry_size_);
            cfirx_buff.GetBytes(page_buffer1, direct_cmd_entry_starting_addr, direct_cmd_entry_size);
            cfirx_buff.GetBytes(page_buffer2, irrule_entry_starting_addr, irrule_entry_size);

            // The sections are parsed in the order they were written. Each parser gets its
            // section's start address, its entry count and its bytes.
            IRRuleCol.FromMacrosByte(macro_entry_starting_addr, macro_entries_size, page_buffer);
            IRRuleCol.FromDirectCmdsByte(direct_cmd_entry_starting_addr, direct_cmd_entries_size, page_buffer1);
            IRRuleCol.FromIRRulesByte(irrule_entry_starting_addr, irrule_entries_size, page_buffer2);

            // Writes a hex dump of the whole buffer to HexDump_r.Txt in the working directory,
            // replacing any earlier one.
            File.WriteAllText("HexDump_r.Txt", Utils.HexDump(cfirx_buff.app, 16));
            return IRRuleCol;
        }
        #endregion
    }
    #endregion

    #region CFIRXBuilder
    /// <summary>
    /// Device file image layout. A header page at 0 holds the checksum, end address, page count and
    /// version. Four vector pages from 0x100 hold an eight-byte slot per file. File entries are
    /// packed from 0x500.
    /// </summary>
    public class CFIRXBuilder
    {
        #region const
        //*******************************************

        public const UInt32 CFIRX_START_SPIADDR = 0;
        public const UInt32 CFIRX_CHECKSUM_SPIADDR = 0; //Checksum starts from 0 to ending of last CFIRX entry
        public const UInt32 CFIRX_END_ADDR_SPIADDR = 4; //Store the ending of last CFIRX entry
        public const UInt32 CFIRX_TOTAL_PAGES_SPIADDR = 8; //Store total CFIRX pages
        public const UInt32 CFIRX_FILE_VERSION_SPIADDR = 12; //Storing file version
        /// <summary>
        /// Four pages of eight-byte slots give 128 vectors. Each slot holds a start address and an
        /// inclusive end address.
        /// </summary>
        public const UInt32 CFIRX_VECTOR_PAGE0_SPIADDR = 0x100;
        public const UInt32 CFIRX_VECTOR_PAGE1_SPIADDR = 0x200;
        public const UInt32 CFIRX_VECTOR_PAGE2_SPIADDR = 0x300;
        public const UInt32 CFIRX_VECTOR_PAGE3_SPIADDR = 0x400;
        public const UInt32 CFIRX_ENTRY_PAGE_SPIADDR = 0x500;
        /// <summary>
        /// 0x500 / 256 is page 5.
        /// </summary>
        public const UInt32 CFIRX_ENTRY_PAGE = CFIRX_ENTRY_PAGE_SPIADDR / 256;
        public const UInt32 CFIRX_FIRST_SPIADDR = 0;
        /// <summary>
        /// The last CFIRX byte lies directly below CFIRRLS_START_SPIADDR.
        /// </summary>
        public const UInt32 CFIRX_LAST_SPIADDR = 0x31FFFF; //Last CFIRX address

        public const UInt32 File_version = 3;	// current file version indicator
        #endregion

        #region getWELLERIOEntry(IRFile WELLERIOFile)
        /// <summary>
        /// Serializes one file: its eight metadata fields padded with 0xFF to fixed widths, the
        /// ten-byte "{WELLERIO}" marker, then one record per function.
        /// </summary>
        private static List<byte> getWELLERIOEntry(IRFile WELLERIOFile)
        {
            // Code page 1252 maps char 0xFF to byte 0xFF, so the PadRight padding becomes 0xFF
            // bytes and TrimEnd((char)0xff) removes it on read.
            Encoding enc = Encoding.GetEncoding(1252);
            List<byte> result = new List<byte>();

            // A file whose function list is null gives null instead of an entry.
            if (WELLERIOFile.IRFunctions == null)
                return null;
            //Take WELLERIO information
            result.AddRange(enc.GetBytes(WELLERIOFile.DeviceID.PadRight(IRFile.DeviceIDLen, (char)0xff)));
            result.AddRange(enc.GetBytes(WELLERIOFile.Manufacturer.PadRight(IRFile.ManufacturerLen, (char)0xff)));
            result.AddRange(enc.GetBytes(WELLERIOFile.DeviceModel.PadRight(IRFile.DeviceModelLen, (char)0xff)));
            result.AddRange(enc.GetBytes(WELLERIOFile.RemoteModel.PadRight(IRFile.RemoteModelLen, (char)0xff)));
            result.AddRange(enc.GetBytes(WELLERIOFile.Description.PadRight(IRFile.DescriptionLen, (char)0xff)));
            result.AddRange(enc.GetBytes(WELLERIOFile.FileName.PadRight(IRFile.FileNameLen, (char)0xff)));
            result.AddRange(enc.GetBytes(WELLERIOFile.LastModified.PadRight(IRFile.LastModifiedLen, (char)0xff)));
            result.AddRange(enc.GetBytes(WELLERIOFile.DeviceFamily.PadRight(IRFile.DeviceFamilyLen, (char)0xff)));

            // The reader expects this marker at offset 250, so the padded fields before it must
            // total 250 bytes.
            result.AddRange(enc.GetBytes("{WELLERIO}"));
            for (int i = 0; i < WELLERIOFile.IRFunctions.Count; i++)
            {
                byte[] func_bytes;
                string func_ID = WELLERIOFile.IRFunctions[i].FunctionID.PadRight(10, (char)0xff);
                // The length test uses the unpadded ID: IDs up to 10 characters fit, and longer
                // ones throw.
                if (WELLERIOFile.IRFunctions[i].FunctionID.Length > 10)
                {
                    throw new ArgumentException("Error: FunctionID " + WELLERIOFile.IRFunctions[i].FunctionID + "longer than 10 bytes");
                }

                func_bytes = WELLERIOFile.IRFunctions[i].Get_HEX();

                // A function whose Get_HEX returns null gets no record, so the entry can hold
                // fewer records than the list has functions.
                if (func_bytes != null)
                {
                    // A record is 0x7B, the ten-byte ID, the HEX bytes, then 0x7D. The reader
                    // takes the first two HEX bytes as the count of the bytes that follow them.
                    result.Add((byte)0x7B);
                    result.AddRange(enc.GetBytes(func_ID));
                    result.AddRange(func_bytes);
                    result.Add((byte)0x7D);
                }
            }
            return result;
        }
        #endregion

        #region getWELLERIOFile(byte[] WELLERIOEntry)
        /// <summary>
        /// Rebuilds one file from its entry bytes: it reads the fixed-width metadata and, if the
        /// marker is present, peels off function records one at a time. The passed array is zeroed
        /// as it is consumed.
        /// </summary>
        private static IRFile getWELLERIOFile(byte[] WELLERIOEntry)
        {
            Encoding enc = Encoding.GetEncoding(1252);
            IRFile WELLERIOFile = new IRFile();
            if (WELLERIOEntry == null)
                return null;
            // Anything shorter than 256 bytes cannot hold the metadata and marker, so it is
            // reported as corruption.
            if (WELLERIOEntry.Length < 256)
                throw new ArgumentException("Error: Checksum doesn't match. Corrupted CFIRX file!");

            WELLERIOFile.DeviceID = enc.GetString(WELLERIOEntry, IRFile.DeviceIDIndex, IRFile.DeviceIDLen).TrimEnd((char)0xff);
            WELLERIOFile.Manufacturer = enc.GetString(WELLERIOEntry, IRFile.ManufacturerIndex, IRFile.ManufacturerLen).TrimEnd((char)0xff);
            WELLERIOFile.DeviceModel = enc.GetString(WELLERIOEntry, IRFile.DeviceModelIndex, IRFile.DeviceModelLen).TrimEnd((char)0xff);
            WELLERIOFile.RemoteModel = enc.GetString(WELLERIOEntry, IRFile.RemoteModelIndex, IRFile.RemoteModelLen).TrimEnd((char)0xff);
            WELLERIOFile.Description = enc.GetString(WELLERIOEntry, IRFile.DescriptionIndex, IRFile.DescriptionLen).TrimEnd((char)0xff);
            WELLERIOFile.FileName = enc.GetString(WELLERIOEntry, IRFile.FileNameIndex, IRFile.FileNameLen).TrimEnd((char)0xff);
            WELLERIOFile.LastModified = enc.GetString(WELLERIOEntry, IRFile.LastModifiedIndex, IRFile.LastModifiedLen).TrimEnd((char)0xff);
            WELLERIOFile.DeviceFamily = enc.GetString(WELLERIOEntry, IRFile.DeviceFamilyIndex, IRFile.DeviceFamilyLen).TrimEnd((char)0xff);

            // Without the marker, the file comes back with its metadata and no functions.
            if (enc.GetString(WELLERIOEntry, 250, 10) == "{WELLERIO}")
            {
                // Zeroes the metadata and marker (250 + 10 bytes) so the search below cannot match
                // the '{' of the marker or a 0x7B byte in a metadata field.
                Array.Clear(WELLERIOEntry, 0, 260);
                while (true)
                {
                    IRFunction func;
                    // The search always starts at index 0. This works because each consumed record
                    // is zeroed below, so the first 0x7B left is the next record's opening brace.
                    int HeaderStartIdx = Helper.search_index(WELLERIOEntry, 0x7B);
                    if (HeaderStartIdx == -1)
                        break;
                    // The closing brace follows the 10-byte ID and the code, whose first two bytes
                    // count the rest of it, so a brace value inside the code is not taken for it.
                    int HeaderEndIdx = HeaderStartIdx + 1 + 10 + 2 + BitConverter.ToUInt16(WELLERIOEntry, HeaderStartIdx + 1 + 10);
                    // A length that runs past the entry, or a byte other than 0x7D at the computed
                    // end, throws.
                    if (HeaderEndIdx >= WELLERIOEntry.Length || WELLERIOEntry[HeaderEndIdx] != 0x7D)
                        throw new ArgumentException("Error: Checksum doesn't match. Corrupted CFIRX file!");
                    func = new IRFunction();
                    func.FunctionID = enc.GetString(WELLERIOEntry, HeaderStartIdx + 1, 10).TrimEnd((char)0xff);
                    int IR_DATA_STARTING_ADDR = HeaderStartIdx + 1 + 10;
                    // The data runs from just after the ID to just before the closing brace. For
                    // example, a record at 260 with a count of 30 ends at 303, giving 32 data
                    // bytes at 271–302 (the two count bytes plus 30).
                    int IR_DATA_SIZE = HeaderEndIdx - 1 - IR_DATA_STARTING_ADDR + 1;
                    byte[] IR_byte = new byte[IR_DATA_SIZE];
                    Array.Copy(WELLERIOEntry, IR_DATA_STARTING_ADDR, IR_byte, 0, IR_DATA_SIZE);
                    func.Set_HEX(IR_byte);
                    // Clears the record from '{' to '}' inclusive so that the next search moves
                    // on.
                    Array.Clear(WELLERIOEntry, HeaderStartIdx, HeaderEndIdx - HeaderStartIdx + 1);
                    WELLERIOFile.IRFunctions.Add(func);
                }
            }
            return WELLERIOFile;
        }
        #endregion

        /// <summary>
        /// True only for 0x7B, the byte that opens a function record.
        /// </summary>
        private static bool FindStartFunction(byte data)
        {
            if (data == 0x7B)
            { return true; }
            else
            { return false; }
        }
        /// <summary>
        /// True only for 0x7D, the byte that closes a function record.
        /// </summary>
        private static bool FindEndFunction(byte data)
        {
            if (data == 0x7D)
            { return true; }
            else
            { return false; }
        }
        #region getBytes (List<IRFile> myIRFiles)
        //Convert a List<IRFile> to a CFIRX array.  Does not save to file
        public static System.Array getBytes(List<IRFile> myIRFiles)
        {
            // Lays out all files in a row_buffer: a vector slot and an entry per file, then the
            // header and checksum. It returns the page lines from address 0.
            List<string> lines = new List<string>();
            row_buffer cfirx_buff = new row_buffer();

            // A null or empty list throws.
            if (myIRFiles == null || myIRFiles.Count == 0)
                throw new ArgumentException("Error: Invalid parameter. List<IRFile> can not be null!");

            UInt32 starting_addr = CFIRX_ENTRY_PAGE_SPIADDR;
            UInt32 vector_starting_addr;
            byte[] temp_arr;
            string addr_string;
            byte[] CFIRX_buffer;
            UInt32 read_addr;
            string read_addr_string;

            for (int i = 0; i < myIRFiles.Count; i++)
            {
                // File i uses the slot at 0x100 + 8·i: its start address first, then its inclusive
                // end four bytes later.
                vector_starting_addr = (UInt32)(CFIRX_VECTOR_PAGE0_SPIADDR + i * 8);
                UInt32 vector_ending_addr = vector_starting_addr + 4;

                temp_arr = System.BitConverter.GetBytes(starting_addr);
                cfirx_buff.PutBytes(temp_arr, vector_starting_addr, 4);

                List<byte> b_ = getWELLERIOEntry(myIRFiles[i]);
                cfirx_buff.PutBytes(b_.ToArray(), starting_addr, (ushort)b_.Count);

                // Entries are packed back to back. For example, a 300-byte entry at 0x500 stores
                // 0x500 and 0x62B in slot 0, and the next entry starts at 0x62C.
                starting_addr += (UInt32)b_.Count;
                temp_arr = System.BitConverter.GetBytes(starting_addr - 1);
                cfirx_buff.PutBytes(temp_arr, vector_ending_addr, 4);
            }

            UInt32 end_addr = starting_addr - 1;	// point to real CFIRX entry end addr
            UInt32 total_pages;

            // Counted from address 0, so the header and vector pages are included. With an end of
            // 0x62B, that is 1580 bytes, or 7 pages.
            uint total_bytes = end_addr - CFIRX_START_SPIADDR + 1;
            total_pages = total_bytes / 256;
            if (total_bytes % 256 > 0)
                total_pages++;

            cfirx_buff.PutBytes(System.BitConverter.GetBytes(end_addr), CFIRX_END_ADDR_SPIADDR, 4);	//Store end_addr
            cfirx_buff.PutBytes(System.BitConverter.GetBytes(total_pages), CFIRX_TOTAL_PAGES_SPIADDR, 4);	//Store total pages
            cfirx_buff.PutBytes(System.BitConverter.GetBytes(File_version), CFIRX_FILE_VERSION_SPIADDR, 4);			// Store the file version indicator
            UInt32 checksum = 0;
            // Sums from offset 4 through the last entry byte: the header fields after the
            // checksum, the vector pages and all entries.
            for (uint i = CFIRX_END_ADDR_SPIADDR; i <= end_addr; i++)
            {
                checksum += cfirx_buff.app[i];
            }
            temp_arr = System.BitConverter.GetBytes(checksum);
            cfirx_buff.PutBytes(temp_arr, CFIRX_START_SPIADDR, 4);

            //Copy the buffer of 256 bytes to storage
            CFIRX_buffer = new byte[256];
            read_addr = 0;
            read_addr_string = "";
            lines.Add("START");
            for (int i = 0; i < total_pages; i++)
            {
                // Every page from 0 is written, including the header and vector pages.
                read_addr = (UInt32)(i * 256);
                read_addr_string = Helper.convert_hex_to_ascii_hex(System.BitConverter.GetBytes(read_addr));
                cfirx_buff.GetBytes(CFIRX_buffer, read_addr, 256);
                addr_string = Helper.convert_hex_to_ascii_hex(CFIRX_buffer);
                lines.Add(read_addr_string + addr_string);
            }
            lines.Add("END");
            // Writes a hex dump of the whole buffer to HexDump_w.Txt in the working directory,
            // replacing any earlier one.
            File.WriteAllText("HexDump_w.Txt", Utils.HexDump(cfirx_buff.app, 16));

            return lines.ToArray();
        }
        #endregion

        #region fromBytes(List<string> bytes)
        //Convert a CFIRX File to a List<IRFile>
        public static List<IRFile> fromBytes(List<string> bytes)
        {
            // Parses page lines, with "START" already removed, back into files. The checksum is
            // verified before the vector table is walked.
            row_buffer cfirx_buff = new row_buffer();
            List<IRFile> myIRFiles = new List<IRFile>();
            UInt32 checksum = 0;
            byte[] addr_buff;

            for (int ii = 0; ii < bytes.Count; ii++)
            {
                // Only 520-character lines are pages. "END" is skipped and anything else,
                // including "START", throws.
                if (bytes[ii].Length == (520))	// This is an image line
                {
                    UInt32 addr = System.BitConverter.ToUInt32(Helper.convert_ascii_hex_to_hex(bytes[ii].Substring(0, 8)), 0);
                    addr_buff = Helper.convert_ascii_hex_to_hex(bytes[ii].Substring(8, 512));
                    cfirx_buff.PutBytes(addr_buff, addr, (UInt16)addr_buff.Length);
                }
                else if (bytes[ii] != "END")
                {
                    throw new ArgumentException("Incorrect Length");
                }
            }

            addr_buff = new byte[4];
            cfirx_buff.GetBytes(addr_buff, CFIRX_START_SPIADDR, 4);
            UInt32 original_checksum = BitConverter.ToUInt32(addr_buff, 0);
            addr_buff = new byte[4];
            cfirx_buff.GetBytes(addr_buff, CFIRX_END_ADDR_SPIADDR, 4);
            UInt32 end_addr = BitConverter.ToUInt32(addr_buff, 0);

            // end_addr comes from the image, so it is bounded before the checksum loop indexes
            // row_buffer with it.
            if (end_addr >= row_buffer.TOTAL_BYTES)
            {
                throw new ArgumentException("Error: Checksum doesn't match. Corrupted CFIRX file!");
            }

            for (uint i = CFIRX_END_ADDR_SPIADDR; i <= end_addr; i++)
            {
                checksum += cfirx_buff.app[i];
            }

            if (original_checksum != checksum)
            {
                throw new ArgumentException("Error: Checksum doesn't match. Corrupted CFIRX file!");
            }
	
            byte[] k = new byte[] { 255, 255, 255, 255 };
            // Walks at most the 128 slots of the vector pages and stops at the first slot whose
            // start or end field reads as four 0xFF bytes.
            for (int ii = 0; ii < 128; ii++)
            {
                UInt32 vector_starting_addr = (uint)(CFIRX_VECTOR_PAGE0_SPIADDR + ii * 8);
                UInt32 vector_ending_addr = vector_starting_addr + 4;

                addr_buff = new byte[4];
                cfirx_buff.GetBytes(addr_buff, vector_starting_addr, 4);
                if (Helper.compare_byte_array(addr_buff, k))
                {
                    break;
                }
                UInt32 start_addr = BitConverter.ToUInt32(addr_buff, 0);

                addr_buff = new byte[4];
                cfirx_buff.GetBytes(addr_buff, vector_ending_addr, 4);
                if (Helper.compare_byte_array(addr_buff, k))
                {
                    break;
                }

                // end_addr is reused for each entry's end, since the image end is not needed after
                // the checksum test.
                end_addr = BitConverter.ToUInt32(addr_buff, 0);

                // Rejects an inverted range, an end outside the buffer, or an entry too long for
                // the UInt16 size below.
                if (end_addr < start_addr || end_addr >= row_buffer.TOTAL_BYTES || end_addr - start_addr + 1 > UInt16.MaxValue)
                {
                    throw new ArgumentException("Error: Checksum doesn't match. Corrupted CFIRX file!");
                }

                UInt16 entry_size = (UInt16)(end_addr - start_addr + 1);

                byte[] one_cfirx_entry = new byte[entry_size];
                cfirx_buff.GetBytes(one_cfirx_entry, start_addr, entry_size);

                // Each entry is copied into its own array, which getWELLERIOFile zeroes as it
                // parses.
                IRFile WELLERIOFile = getWELLERIOFile(one_cfirx_entry);

                myIRFiles.Add(WELLERIOFile);
            }

            // Overwrites the HexDump_r.Txt written by any earlier read.
            File.WriteAllText("HexDump_r.Txt", Utils.HexDump(cfirx_buff.app, 16));

            return myIRFiles;
        }
        #endregion
    }
    #endregion

    #region IRData
    /// <summary>
    /// Pulse data held as hex text, empty by default. The IRAnalyzer tests check that ProcessIR
    /// fills Header with the capture's level/count pairs followed by a 00FF pair.
    /// </summary>
    public class IRData
    {
        public string Header = "";
        public string Repeater = "";
    }
    #endregion
}
