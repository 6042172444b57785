/*
 * Converts an IRFunction's level/count elements to Pronto raw text and back. STR_To_RAW joins the
 * header with MinRepeats copies of the repeater and merges runs of equal level into Burst objects.
 * It then requires strict on/off alternation and scales each duration by the carrier divisor into
 * four-digit hex entries. RAW_To_STR checks the entry count against the pair counts in the text,
 * scales each on/off pair back and rewrites it as elements whose counts fit in one byte.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace IxdeNex
{
    public class IRTranslator
    {
        /// <summary>
        /// One merged stretch of a single level; duration is the sum of the element counts.
        /// </summary>
        class Burst
        {
            public byte level;
            public int duration;

            public Burst(byte level, int duration)
            {
                this.level = level;
                this.duration = duration;
            }

            public Burst()
            {
            }
        }

        //Check Burst List consist of level 0 and level 1 
        private static bool IsBurstListValid(List<Burst> BurstList)
        {
            // An odd count or any level out of place fails. Entries at even indices must be on (1)
            // and odd ones off (0), so the list splits into on/off pairs. An empty list passes.
            if (BurstList.Count % 2 != 0)
            {
                return false;
            }

            for (int i = 0; i < BurstList.Count; i++)
            {
                if (i % 2 == 0)
                {
                    if (BurstList[i].level != 1)
                    {
                        return false;
                    }
                }
                else
                {
                    if (BurstList[i].level != 0)
                    {
                        return false;
                    }
                }
            }

            return true;
        }

        //Convert Burst List to Pronto RAW format
        private static string BurstList_To_RAW(string wFrqDivStr, List<Burst> BurstList)
        {
            //Convert Carrier Freq from wFrqDiv
            int wFrqDiv = Int32.Parse(wFrqDivStr, System.Globalization.NumberStyles.HexNumber);            
            // Each duration is scaled by 25 * FreqHZ and rounded. For example, duration 32 at
            // divisor 109 gives 800 * 0.0380289, about 30.42, so "001E ". Each entry is four hex
            // digits plus a space, five characters in all.
            double FreqHZ = 4.145146 / (double)wFrqDiv;

            String ProntoRAWIR = "";

            foreach (Burst IRBurst in BurstList)
            {
                ProntoRAWIR += ((UInt32)Math.Round((double)IRBurst.duration * 25 * FreqHZ)).ToString("X").PadLeft(4, '0').PadRight(5, ' ');
            }

            return ProntoRAWIR;
        }        

        //convert text into Burst List
        private static List<Burst> ProcessIRBurst(string data)
        {
            // Pre_Level starts at 0 and myBurst starts as an unlisted Burst, so leading off
            // elements add to that object and are dropped. Later elements with the same level as
            // the previous one are added to it, so "01FF0105" becomes one on Burst of 260. A
            // length that is not a multiple of four gives null, and an empty string gives an empty
            // list.
            byte Pre_Level = 0;
            Byte status;
            int duration;

            List<Burst> myBurstList = new List<Burst>();
            Burst myBurst = new Burst();

            if (data.Length % 4 != 0)
            {
                return null;
            }

            if (data.Length > 0)
            {

                do
                {
                    String temp;
                    temp = data.Substring(0, 4);
                    data = data.Remove(0, 4);

                    status = Byte.Parse(temp.Substring(0, 2), System.Globalization.NumberStyles.HexNumber);
                    duration = Byte.Parse(temp.Substring(2, 2), System.Globalization.NumberStyles.HexNumber);

                    if (status != Pre_Level)
                    {
                        myBurst = new Burst(status, duration);
                        Pre_Level = status;
                        myBurstList.Add(myBurst);
                    }
                    else
                    {
                        myBurst.duration += duration;
                    }

                } while (data.Length > 0);

            }
            return myBurstList;
        }


        public static String STR_To_RAW(IRFunction IRFunction)
        {
            string Header = "";
            string Repeater = "";

            string HeaderRAW = "";
            string RepeaterRAW = "";

            char[] trimChar = new char[]{' '};

            List<Burst> HeaderBurstList;
            List<Burst> RepeaterBurstList;
                        

            Header = IRFunction.IRData.Header;
                        

            // The repeater is written out MinRepeats times; a repeat count below 1 leaves it
            // empty.
            for (int i = 0; i < IRFunction.MinRepeats; i++)
            {
                Repeater += IRFunction.IRData.Repeater;
            }            

            //Reconstruct IR signal into burst and off
            HeaderBurstList = ProcessIRBurst(Header);
            RepeaterBurstList = ProcessIRBurst(Repeater);
            // A null list (length not a multiple of four) or a list that fails alternation gives
            // an empty string.
            if ((HeaderBurstList != null) && (RepeaterBurstList != null))
            {
                if ((IsBurstListValid(HeaderBurstList) == true) && (IsBurstListValid(RepeaterBurstList) == true))
                {

                    
                    HeaderRAW = BurstList_To_RAW(IRFunction.wFrqDiv.ToString("X").PadLeft(4, '0'), HeaderBurstList);
                    RepeaterRAW = BurstList_To_RAW(IRFunction.wFrqDiv.ToString("X").PadLeft(4, '0'), RepeaterBurstList);
                    // Each on/off pair takes two five-character entries, so length / 10 is the
                    // pair count.
                    int HeaderLen = HeaderRAW.Length / 10;
                    int RepeaterLen = RepeaterRAW.Length / 10;

                    // For example, header "01200020", an empty repeater and divisor 0x6D give
                    // "0000 006D 0001 0000 001E 001E" once the trailing space is trimmed.
                    String ProntoIR = "0000".PadRight(5, ' ') + IRFunction.wFrqDiv.ToString("X").PadLeft(4, '0').PadRight(5, ' ') + HeaderLen.ToString("X").PadLeft(4, '0').PadRight(5, ' ') + RepeaterLen.ToString("X").PadLeft(4, '0').PadRight(5, ' ') + HeaderRAW + RepeaterRAW;
                    ProntoIR = ProntoIR.TrimEnd(trimChar);
                    return ProntoIR;
                }
                else
                {
                    return "";
                }
            }
            else
            {
                return "";
            }

            

        }


        /// <summary>
        /// Entries are four hex digits separated by single spaces, so n entries take 5n - 1
        /// characters, which is why the checks require at least 20 characters and a length of 4
        /// modulo 5. The first entry is not read.
        /// </summary>
        public static IRFunction RAW_To_STR(string ProntoRAW)
        {
            int LenRAW = ProntoRAW.Length;
            int HeaderLen, RepeaterLen, TotalLen;
            String wFrqDiv;
            

            IRFunction TempIR = new IRFunction();

            //Basic check
            if (LenRAW < 20)
            {
                return null;
            }

            //for RAW should be always 5 characters for each element
            if ((LenRAW % 5) != 4)
            {
                return null;
            }

            //Pronto format always 0000

            wFrqDiv = ProntoRAW.Substring(5, 4);
            string Tempstring = ProntoRAW.Substring(10, 4);
            // Non-hex text here or in any later entry makes Int32.Parse throw rather than return
            // null.
            HeaderLen = System.Int32.Parse(Tempstring, System.Globalization.NumberStyles.HexNumber);
            Tempstring = ProntoRAW.Substring(15, 4);
            RepeaterLen = System.Int32.Parse(Tempstring, System.Globalization.NumberStyles.HexNumber);

            // The total is four preamble entries plus two per pair. The example with one header
            // pair and no repeater needs (4 + 2) * 5 - 1 = 29 characters.
            TotalLen = (4 + HeaderLen * 2 + RepeaterLen * 2) * 5 - 1;
            if (LenRAW != TotalLen)
            {
                return null;
            }


            int PortionStartPosition = 20;  // 1st 4 element should ended at 19.


            // Header pairs take 10 characters each, so with one header pair the repeater starts at
            // 30.
            int RepeaterStartPosition = PortionStartPosition + (HeaderLen * 2 * 5);

            //Recover wFrqDiv
            float wFrqDivFloat = (float)Int32.Parse(wFrqDiv, System.Globalization.NumberStyles.HexNumber) / 4.145146f;

            //Slice the Header Portion
            for (int HeaderIdx = 0; HeaderIdx < HeaderLen; HeaderIdx++)
            {
                Int32 status, count;

                // status holds the on entry of pair HeaderIdx and count_orig the off entry after
                // it. For example, entry 0x1E at divisor 109 gives 30 * 109 / 4.145146 / 25, about
                // 31.56, which rounds to 32.
                status = Int32.Parse(ProntoRAW.Substring(PortionStartPosition + HeaderIdx * 2 * 5, 4), System.Globalization.NumberStyles.HexNumber);
                Int32 count_orig;
                count_orig = Int32.Parse(ProntoRAW.Substring(PortionStartPosition + (HeaderIdx * 2 + 1) * 5, 4), System.Globalization.NumberStyles.HexNumber);

                // The inverse of BurstList_To_RAW; both round to the nearest unit, so a Pronto code
                // reads back unchanged for divisors of 0x68 and up (carriers up to about 40 kHz).
                count = (int)Math.Round((float)(status) * (wFrqDivFloat) / (float)25);
                count_orig = (int)Math.Round((float)(count_orig) * (wFrqDivFloat) / (float)25);

                int count_Int, Count_Residue;
                //Spilt the burst into multiples of 255 according to spec

                count_Int = count / 255;
                // A count is written as count / 255 full elements of 255 followed by one element
                // holding the remainder. So 600 gives "01FF01FF015A", and exactly 255 gives
                // "01FF0100" with a zero remainder.
                Count_Residue = count % 255;

                for (int count_idx = 0; count_idx < count_Int; count_idx++)
                {
                    TempIR.IRData.Header += "01";
                    TempIR.IRData.Header += "FF";
                }

                TempIR.IRData.Header += "01";
                TempIR.IRData.Header += Count_Residue.ToString("X").PadLeft(2, '0');

                int count_orig_Int, Count_Orig_Residue;
                //Spilt the burst into multiples of 255 according to spec
                count_orig_Int = count_orig / 255;
                // The off entry is split the same way, using level "00".
                Count_Orig_Residue = count_orig % 255;

                for (int count_orig_idx = 0; count_orig_idx < count_orig_Int; count_orig_idx++)
                {
                    TempIR.IRData.Header += "00";
                    TempIR.IRData.Header += "FF";
                }

                TempIR.IRData.Header += "00";
                TempIR.IRData.Header += Count_Orig_Residue.ToString("X").PadLeft(2, '0');

                
            }


            //Slice the Repeater Portion
            for (int RepeaterIdx = 0; RepeaterIdx < RepeaterLen; RepeaterIdx++)
            {
                // Same conversion as the header loop, but it reads from RepeaterStartPosition and
                // appends to the repeater.
                Int32 status, count;

                status = Int32.Parse(ProntoRAW.Substring(RepeaterStartPosition + RepeaterIdx * 2 * 5, 4), System.Globalization.NumberStyles.HexNumber);
                Int32 count_orig;
                count_orig = Int32.Parse(ProntoRAW.Substring(RepeaterStartPosition + (RepeaterIdx * 2 + 1) * 5, 4), System.Globalization.NumberStyles.HexNumber);

                count = (int)Math.Round((float)(status) * (wFrqDivFloat) / (float)25);
                count_orig = (int)Math.Round((float)(count_orig) * (wFrqDivFloat) / (float)25);

                //spilt the burst into multiples of 255 according to spec
                int count_Int, Count_Residue;
                count_Int = count / 255;
                Count_Residue = count % 255;

                for (int count_idx = 0; count_idx < count_Int; count_idx++)
                {
                    TempIR.IRData.Repeater += "01";
                    TempIR.IRData.Repeater += "FF";
                }

                TempIR.IRData.Repeater += "01";
                TempIR.IRData.Repeater += Count_Residue.ToString("X").PadLeft(2, '0');

                //Spilt the burst into multiples of 255 according to spec
                int count_orig_Int, Count_Orig_Residue;
                count_orig_Int = count_orig / 255;
                Count_Orig_Residue = count_orig % 255;

                for (int count_orig_idx = 0; count_orig_idx < count_orig_Int; count_orig_idx++)
                {
                    TempIR.IRData.Repeater += "00";
                    TempIR.IRData.Repeater += "FF";
                }

                TempIR.IRData.Repeater += "00";
                TempIR.IRData.Repeater += Count_Orig_Residue.ToString("X").PadLeft(2, '0');
            }

            // The divisor is stored as parsed. MinRepeats is not set here, so it keeps its initial
            // value of 3.
            TempIR.wFrqDiv = Int32.Parse(wFrqDiv, System.Globalization.NumberStyles.HexNumber);
            
            return TempIR;

        }

    }
}
