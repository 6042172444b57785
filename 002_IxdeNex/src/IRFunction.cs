/*
 * Holds one IR code as Header and Repeater strings of four-character level/count elements, plus a
 * carrier divisor wFrqDiv and a repeat count. It converts the code to and from hex text
 * (Get_STR/Set_STR), bytes (Get_HEX/Set_HEX) and Pronto raw text through IRTranslator
 * (Get_RAW/Set_RAW). The text and byte forms share one field order: total length, repeat count, a
 * zero field, header length, repeater length, divisor, header, repeater. Lengths count characters
 * in the text form but bytes in the byte form.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace IxdeNex
{
    public class IRFunction
    {
        public string FunctionID;
        public IRData IRData;
        private int minRepeats = 3;
        public int wFrqDiv;

        /// <summary>
        /// Only zero is rejected. STR_To_RAW writes the repeater out this many times, and both
        /// serialized forms store the value in one byte or two hex digits.
        /// </summary>
        public int MinRepeats
        {
            get
            {
                return minRepeats;
            }
            set
            {
                if(value == 0)
                {
                    throw new ArgumentException("Min Repeat value must > 0");
                }
                minRepeats = value;
            }
        }

        public IRFunction()
        {
            IRData = new IRData();
        }

        public String Get_STR()
        {
            return ComputeIRCodeStr();
        }

        public byte[] Get_HEX()
        {
            return ComputeIRCodeHex();
        }

        /// <summary>
        /// Reads fixed positions: characters 4-5 hold the repeat count, 8-11 the header length,
        /// 12-15 the repeater length and 16-19 the divisor, followed by header and repeater of
        /// those character lengths. Characters 0-3 and 6-7 are skipped. Header and repeater are
        /// assigned before the repeat count is parsed, so a bad or zero count still replaces them
        /// before the ArgumentException.
        /// </summary>
        public void Set_STR(string IRCodeStr)
        {
            String MinRepeatStr, HeaderLenStr, RepeaterLenStr, wFrqDivStr;
               
            
            try
            {
                int HeaderLen, RepeaterLen;
                String Header;
                String   Repeater;

                MinRepeatStr = IRCodeStr.Substring(4, 2);
                HeaderLenStr = IRCodeStr.Substring(8, 4);
                RepeaterLenStr = IRCodeStr.Substring(12, 4);
                wFrqDivStr = IRCodeStr.Substring(16, 4);

                HeaderLen = Int32.Parse(HeaderLenStr, System.Globalization.NumberStyles.HexNumber);
                RepeaterLen = Int32.Parse(RepeaterLenStr, System.Globalization.NumberStyles.HexNumber);
                Header = IRCodeStr.Substring(20, HeaderLen);
                Repeater = IRCodeStr.Substring(20+HeaderLen, RepeaterLen);

                IRData.Header = Header;
                IRData.Repeater = Repeater;

                this.MinRepeats = Int32.Parse(MinRepeatStr, System.Globalization.NumberStyles.HexNumber);
                wFrqDiv = Int32.Parse(wFrqDivStr, System.Globalization.NumberStyles.HexNumber);
            }
            catch
            {
                throw new ArgumentException("Error: Invalid IR Code Format.");
            }
            return;
        }

        /// <summary>
        /// Uses byte offsets: 2 for the repeat count, 4-5 for the header length, 6-7 for the
        /// repeater length and 8-9 for the divisor, then the two byte blocks from offset 10.
        /// Multi-byte values are in BitConverter's machine byte order. The repeat count is set
        /// first, so a zero there throws before any other field changes.
        /// </summary>
        public void Set_HEX(byte[] IRCodeByte)
        {
            int TotalLen = BitConverter.ToUInt16(IRCodeByte, 0);

            this.MinRepeats = IRCodeByte[2];
            wFrqDiv = BitConverter.ToUInt16(IRCodeByte, 8);  
            int   HeaderLen = BitConverter.ToUInt16(IRCodeByte, 4);
            int   RepeaterLen = BitConverter.ToUInt16(IRCodeByte, 6);
            byte[] Header     = new byte[HeaderLen];
            byte[] Repeater   = new byte[RepeaterLen];

            Array.Copy(IRCodeByte, 10, Header, 0, HeaderLen);
            Array.Copy(IRCodeByte, 10+HeaderLen, Repeater, 0, RepeaterLen);           
            IRData.Header = Helper.convert_hex_to_ascii_hex(Header);
            IRData.Repeater = Helper.convert_hex_to_ascii_hex(Repeater); 
        }

        

        /// <summary>
        /// Returns empty for a zero divisor, because the Pronto conversion divides by it.
        /// </summary>
        public String Get_RAW()
        {
            if (wFrqDiv==0)
            {
                return "";
            }

            return IRTranslator.STR_To_RAW(this);   
            
        }

        /// <summary>
        /// Copies header, repeater and divisor from the parsed code and leaves MinRepeats
        /// unchanged. False means RAW_To_STR rejected the length checks; non-hex entries throw from
        /// its parsing instead.
        /// </summary>
        public bool Set_RAW(String PRONTORAW)
        {
            IRFunction IRFun;
            IRFun = IRTranslator.RAW_To_STR(PRONTORAW);

            if(IRFun != null)
            {
                this.IRData.Header      = IRFun.IRData.Header;
                this.IRData.Repeater = IRFun.IRData.Repeater;
                this.wFrqDiv = IRFun.wFrqDiv;
                return true;
            }
            else
            {
                return false;
            }
        }



        /// <summary>
        /// A zero divisor or an unlisted brand gives an empty string.
        /// </summary>
        public String Get_ProtocolDecipher(DECIPHER_BRAND brand)
        {
            if (wFrqDiv == 0)
            {
                return "";
            }

            switch(brand)
            {
                case DECIPHER_BRAND.DAIKIN:
                    return Decipher_Daikin.GetProtocol(this);
                
                case DECIPHER_BRAND.ACSON:
                    return Decipher_Acson.GetProtocol(this);

                default:
                    return "";
            }
        }

        public String GetCarrierFreq()
        {
            if (wFrqDiv != 0)
            {
                float Freq;

                // For example, divisor 109 (0x6D) gives 4145.146 / 109, about 38.03.
                Freq = 4145.146f / wFrqDiv;
                return Freq.ToString();
            }
            else
            {
                return "";
            }
        }



        /// <summary>
        /// These lengths count characters: each element is four characters and each byte two.
        /// </summary>
        public int GetHeaderLength()
        {
            return IRData.Header.Length;
        }

        public int GetRepeaterLength()
        {
            return IRData.Repeater.Length;
        }

        public int GetIRCodeLength()
        {
            return IRData.Header.Length + IRData.Repeater.Length;
        }       

        /// <summary>
        /// Builds the text form with every number as padded uppercase hex. For example, repeat
        /// count 3, divisor 0x6D, header "0110" and an empty repeater give a Code of 20 characters,
        /// and the prefix counts only the characters after it, so the result is
        /// "0014030000040000006D0110". With both parts empty the result is empty.
        /// </summary>
        private string ComputeIRCodeStr()
        {
            string IrCode = "";
            string SubHeader = "";
            string HeaderLenStr = "";
            string RepeaterLenStr = "";
            string Repeater = "";
            string Code = "";
            string MinRepeat = MinRepeats.ToString("X").PadLeft(2, '0');
            string SubRepeater = "00";
            string wFrqDivTemp = wFrqDiv.ToString("X").PadLeft(4, '0');
            
            SubHeader = IRData.Header;
            Repeater = IRData.Repeater;            
            HeaderLenStr = SubHeader.Length.ToString("X").PadLeft(4, '0');
            RepeaterLenStr = Repeater.Length.ToString("X").PadLeft(4, '0');

            if ((SubHeader != "") || (Repeater != ""))
            {

                Code = MinRepeat + SubRepeater + HeaderLenStr + RepeaterLenStr + wFrqDivTemp + SubHeader + Repeater;
                IrCode = Code.Length.ToString("X").PadLeft(4, '0') + Code;
            }

            return IrCode;
            
        }


        /// <summary>
        /// Builds the byte form, where lengths count bytes, so header "0110" counts as 2. The
        /// leading length counts the bytes after it: for the same example 1 + 1 + 2 + 2 + 2 + 2 =
        /// 10. An empty array comes back when header and repeater are both empty.
        /// </summary>
        private byte[] ComputeIRCodeHex()
        {
            List<byte> IRCodeBuffer = new List<byte>();

            byte[] HeaderHex;
            int HeaderLen;
            int RepeaterLen;
            byte[] RepeaterHex;

            byte Min_Repeater = (byte)MinRepeats;
            byte SubRepeater = 0;

            HeaderLen = (IRData.Header.Length)/2;            
            RepeaterLen = (IRData.Repeater.Length) / 2;

            HeaderHex = new byte[HeaderLen];
            RepeaterHex = new byte[RepeaterLen];

            Array.Copy(Helper.convert_ascii_hex_to_hex(IRData.Header), HeaderHex, HeaderLen);
            Array.Copy(Helper.convert_ascii_hex_to_hex(IRData.Repeater), RepeaterHex, RepeaterLen);

            if ((IRData.Header != "") || (IRData.Repeater != ""))
            {
                IRCodeBuffer.Add(Min_Repeater);
                IRCodeBuffer.Add(SubRepeater);
                IRCodeBuffer.AddRange(BitConverter.GetBytes((UInt16)HeaderLen));
                IRCodeBuffer.AddRange(BitConverter.GetBytes((UInt16)RepeaterLen));
                IRCodeBuffer.AddRange(BitConverter.GetBytes((UInt16)wFrqDiv));
                IRCodeBuffer.AddRange(HeaderHex);
                IRCodeBuffer.AddRange(RepeaterHex);
                int IRLen = IRCodeBuffer.Count;
                IRCodeBuffer.InsertRange(0, BitConverter.GetBytes((UInt16)IRLen));
            }

            return IRCodeBuffer.ToArray();

        }        
    }
}
