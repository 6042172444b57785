/*
 * Turns a captured IR code into an IRFunction. The input is four hex digits of carrier divisor
 * followed by four-character elements, each a two-hex-digit level ("00" for off) and a
 * two-hex-digit count. The public ProcessIR keeps the whole capture as one header, trims trailing
 * off elements and closes it with "00FF". The private ProcessIR instead cuts the capture at long
 * off gaps with SliceIR, clusters near-identical bursts with GroupIR, and lets BuildIR put single
 * bursts in the header and repeated ones in the repeater.
 */
using System;
using System.Collections.Generic;

namespace IxdeNex
{
    public class IRAnalyzer
    {
        /// <summary>
        /// Returns the bursts as substrings of the capture, each keeping the off gap that ended it.
        /// Leading off elements are removed first, so the first burst starts with an on element.
        /// PrevOffCount holds the element index where the current burst starts, and CurrOffCount
        /// sums the counts of the current run of off elements.
        /// </summary>
        private static List<string> SliceIR(string IRCode, MAX_OFF_TIME max_idle_time)
        {
            int PrevOffCount = 0;
            int CurrOffCount = 0;

            List<string> IRBurstList = new List<string>();

            while (IRCode != "")
            {
                string status;
                status = IRCode.Substring(0, 2);
                if (status == "00")
                {
                    IRCode = IRCode.Remove(0, 4);
                }
                else
                {
                    break;
                }
            }

            int tot = IRCode.Length / 4;
            for (int i = 0; i < tot; i++)
            {
                string tempstatus;
                string tempcnt;
                tempstatus = IRCode.Substring(i * 4, 2);
                tempcnt = IRCode.Substring(i * 4 + 2, 2);

                //if it is off
                if (tempstatus == "00")
                {
                    CurrOffCount += byte.Parse(tempcnt, System.Globalization.NumberStyles.HexNumber);
                    // With MAX_OFF_TIME.Normal (500), for example, two "00FF" elements add up to
                    // 510, which passes. When that run reaches the last element, the pending burst
                    // is emitted here. A capture that ends in an on element or in a shorter off
                    // run leaves its last burst out of the list.
                    if (CurrOffCount > (int)max_idle_time)
                    {
                        if (i == tot - 1)
                        {
                            IRBurstList.Add(IRCode.Substring(PrevOffCount * 4, (i + 1) * 4 - PrevOffCount * 4));
                            break;
                        }

                    }
                }
                else
                {
                    // The first on element after a passing off run closes the previous burst:
                    // elements PrevOffCount through i - 1, gap included, and i becomes the next
                    // start. Any on element resets the sum, so only contiguous off elements count
                    // toward a gap.
                    if (CurrOffCount > (int)max_idle_time)
                    {
                        IRBurstList.Add(IRCode.Substring(PrevOffCount * 4, i * 4 - PrevOffCount * 4));
                        PrevOffCount = i;
                    }
                    CurrOffCount = 0;
                }
            }

            return IRBurstList;

        }

        /// <summary>
        /// Works column by column, two characters at a time, across the length of the first string.
        /// Every string's value in a column is a candidate and is counted against all strings. A
        /// column's candidate is appended only while Occurance_Count exceeds one. IRGroup must be
        /// non-empty and no string may be shorter than the first, or Substring throws.
        /// </summary>
        private static string GetMostOccurance(List<string> IRGroup)
        {
            string Occured_IDStr = "";
            string TempCheck = "";
            string TempStr = "";
            int Occurance_Count;

            Occurance_Count = 0;
            int Temp_Count = 0;
            for (int i = 0; i < IRGroup[0].Length / 2; i++)
            {

                for (int j = 0; j < IRGroup.Count; j++)
                {
                    TempCheck = IRGroup[j].Substring(i * 2, 2);

                    for (int k = 0; k < IRGroup.Count; k++)
                    {
                        if (IRGroup[k].Substring(i * 2, 2) == TempCheck)
                        {
                            Temp_Count++;
                        }
                    }

                    if (Temp_Count > Occurance_Count)
                    {
                        Occurance_Count = Temp_Count;
                        TempStr = TempCheck;
                    }

                }
                if (Occurance_Count > 1)
                {
                    Occured_IDStr += TempStr;
                }
            }
            return Occured_IDStr;

        }

        /// <summary>
        /// Each group becomes an IRPattern holding its first burst as captured (trailing off gap
        /// included) and the group size. GroupIR never makes an empty group, so IRBursts[0] exists.
        /// </summary>
        private static List<IRPattern> convert(List<List<string>> IRGroups)
        {
            List<IRPattern> new_IRGroups = new List<IRPattern>();
            for (int i = 0; i < IRGroups.Count; i++)
            {
                List<string> IRBursts = IRGroups[i];

                IRPattern NewIRPattern = new IRPattern();
                NewIRPattern.IR_STR = IRBursts[0];
                NewIRPattern.Cnt = IRBursts.Count;
                

                new_IRGroups.Add(NewIRPattern);
            }            
            return new_IRGroups;
        }

        /// <summary>
        /// Uses greedy first-match grouping. Each burst, trimmed of trailing off elements, is
        /// compared with the trimmed first member of each existing group in creation order. It
        /// joins the first group of equal length whose elements match, or else starts a new group
        /// at the end. Groups therefore stay in order of first appearance, which BuildIR relies on
        /// to meet header groups before repeater groups.
        /// </summary>
        private static List<IRPattern> GroupIR(List<string> IRBursts)
        {
            List<List<string>> IRGroups = new List<List<string>>();
            List<string> Burst_With_Same_Pattern = new List<string>();            

            for (int i = 0; i < IRBursts.Count; i++)
            {
                string s1;
                s1 = IRBursts[i];

                if (i == 0)
                {
                    Burst_With_Same_Pattern = new List<string>();
                    Burst_With_Same_Pattern.Add(IRBursts[i]);
                    IRGroups.Add(Burst_With_Same_Pattern);
                }
                else
                {
                    s1 = RemoveDummyString(s1);
                    for (int j = 0; j < IRGroups.Count; j++)
                    {
                        string s2 = RemoveDummyString(IRGroups[j][0]);

                        // CompareLen runs first and && stops on a length mismatch, so CompareStr
                        // can safely index s2 using s1's element count.
                        if ((CompareLen(s1, s2)) && (CompareStr(s1, s2)))
                        {
                            IRGroups[j].Add(IRBursts[i]);
                            break;
                        }
                        else
                        {
                            if (j == IRGroups.Count - 1)
                            {
                                Burst_With_Same_Pattern = new List<string>();
                                Burst_With_Same_Pattern.Add(IRBursts[i]);
                                IRGroups.Add(Burst_With_Same_Pattern);
                                break;
                            }
                        }
                    }
                }
            }

            return convert(IRGroups);           

        }

        /// <summary>
        /// The first four characters are the carrier divisor and the rest is sliced. An empty slice
        /// list, a grouping that BuildIR rejects, or any exception gives null.
        /// </summary>
        private static IRFunction ProcessIR(string IRCode, MAX_OFF_TIME time)
        {
            try
            {
                List<string> IRBursts;
                List<IRPattern> IRGroups;

                string wFrqDivStr = "";
                
                wFrqDivStr = IRCode.Substring(0, 4);            
                

                //Slice the IR signal timer length into several IRBurst
                IRBursts = SliceIR(IRCode.Substring(4, IRCode.Length-4), time);

                //If the length of IRBurst is empty treat it failure
                if (IRBursts.Count == 0)
                {
                    return null;
                }

                //Group IR into "same" group
                IRGroups = GroupIR(IRBursts);

                return BuildIR(wFrqDivStr, IRGroups);
                
            }
            catch
            {
                return null;
            }
            
        }

        /// <summary>
        /// Keeps the whole capture as one header: trailing off elements are trimmed and "00FF", an
        /// off element with count 255, is appended, while the repeater stays empty. A capture
        /// shorter than four characters or a non-hex divisor gives null.
        /// </summary>
        private static IRFunction ProcessIRAsSingleBurst(string IRCode)
        {
            string wFrqDivStr = "";
            IRFunction TempIR;

            try
            {
                wFrqDivStr = IRCode.Substring(0, 4);

                TempIR = new IRFunction();
                TempIR.IRData.Header = RemoveDummyString(IRCode.Substring(4, IRCode.Length-4)) + "00FF";
                TempIR.IRData.Repeater = "";
                TempIR.wFrqDiv = Int32.Parse(wFrqDivStr, System.Globalization.NumberStyles.HexNumber);

            }
            catch
            {
                return null;
            }

            return TempIR;
        }

        /// <summary>
        /// Chooses a layout from the group counts, in this order because Is_HeaderAndRepeater also
        /// returns true when every count is 1 or every count is above 1. Testing header-only first
        /// gives all-single captures the trim and the "00FF" ending. For example, counts 1, 1, 3
        /// give a header of the first two bursts and a repeater of the third, while counts 3, 1
        /// give null.
        /// </summary>
        private static IRFunction BuildIR(string wFrqDivStr, List<IRPattern> IRGroups)
        {                       

            if (IRGroups.Count > 0)
            {
                String HeaderStr="", RepeaterStr="";
                

                IRFunction myIRFunction = new IRFunction();
                if (Is_Header_Only(IRGroups) == true)
                {
                    foreach (IRPattern IRTempPattern in IRGroups)
                    {
                        HeaderStr += IRTempPattern.IR_STR;
                    }


                    HeaderStr = RemoveDummyString(HeaderStr);
                    HeaderStr += "00FF";

                }
                else if (Is_Repeater_Only(IRGroups) == true)
                {
                    foreach (IRPattern IRTempPattern in IRGroups)
                    {
                        RepeaterStr += IRTempPattern.IR_STR;
                    }
                }
                else if (Is_HeaderAndRepeater(IRGroups) == true)
                {
                    foreach (IRPattern IRTempPattern in IRGroups)
                    {
                        if (IRTempPattern.Cnt > 1)
                        {
                            RepeaterStr += IRTempPattern.IR_STR;
                        }
                        else
                        {
                            HeaderStr += IRTempPattern.IR_STR;
                        }
                    }
                }
                else
                {
                    return null;
                }

               

                myIRFunction.IRData.Header = HeaderStr;
                myIRFunction.IRData.Repeater = RepeaterStr;
                // The divisor is parsed last, so a non-hex value throws here and the caller's
                // catch turns it into null.
                myIRFunction.wFrqDiv = Int32.Parse(wFrqDivStr, System.Globalization.NumberStyles.HexNumber);
                return myIRFunction;

            }
            else
            {
                return null;
            }

            
        }

        /// <summary>
        /// Public entry point. It uses only the single-burst path, and malformed input gives null.
        /// </summary>
        public static IRFunction ProcessIR(string IRCode)
        {
            try
            {
                return ProcessIRAsSingleBurst(IRCode);
            }
            catch
            {
                return null;
            }
        }




        //Grouping Concept


        private static bool Is_Header_Only(List<IRPattern> IRGroup)
        {
            foreach (IRPattern IRTempPattern in IRGroup)
            {
                if (IRTempPattern.Cnt > 1)
                {
                    return false;
                }
            }

            return true;
        }


        /// <summary>
        /// True when every group occurred at least twice. An empty list also gives true, but
        /// BuildIR checks for groups before calling this.
        /// </summary>
        private static bool Is_Repeater_Only(List<IRPattern> IRGroup)
        {
            foreach (IRPattern IRTempPattern in IRGroup)
            {
                if (IRTempPattern.Cnt < 2)
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Counts the repeated groups seen so far and fails on a single-occurrence group that
        /// follows any of them, so all header groups must come before the first repeated group.
        /// </summary>
        private static bool Is_HeaderAndRepeater(List<IRPattern> IRGroup)
        {
            int Repeater_area = 0;

            foreach (IRPattern IRTempPattern in IRGroup)
            {
                if (IRTempPattern.Cnt == 1)
                {
                    if (Repeater_area > 0)
                    {                        
                        return false;
                    }
                }
                else if (IRTempPattern.Cnt > 1)
                {
                    Repeater_area++;
                }

            }

            return true;
        }



        private static bool CompareLen(string s1, string s2)
        {
            if (s1.Length == s2.Length)
            {
                return true;
            }
            return false;
        }


        /// <summary>
        /// Compares element by element over s1's element count. Levels must match exactly, and
        /// counts may differ by at most 3, so "0120" matches "0123" but not "0124". Counts are
        /// parsed as bytes, so non-hex text throws.
        /// </summary>
        private static bool CompareStr(string s1, string s2)
        {
            string str1, str2;
            byte val1, val2;
            
            for (int i = 0; i < s1.Length / 4; i++)
            {
                str1 = s1.Substring(i * 4, 2);
                str2 = s2.Substring(i * 4, 2);

                if (str1 == str2)
                {
                    val1 = Byte.Parse(s1.Substring(i * 4 + 2, 2), System.Globalization.NumberStyles.HexNumber);
                    val2 = Byte.Parse(s2.Substring(i * 4 + 2, 2), System.Globalization.NumberStyles.HexNumber);

                    if (Math.Abs(val1 - val2) > 3)
                    {
                        return false;
                    }
                }
                else
                {
                    return false;
                }

            }
            return true;
        }


        /// <summary>
        /// Scans elements from the end and returns the prefix through the last element whose level
        /// is not "00", so "0110000500FF" becomes "0110". A string made only of off elements, or an
        /// empty one, comes back unchanged.
        /// </summary>
        private static string RemoveDummyString(string s)
        {
            for (int i = s.Length / 4 - 1; i >= 0; i--)
            {
                if (s.Substring(i * 4, 2) != "00")
                {
                    return s.Substring(0, (i + 1) * 4);
                }
            }

            return s;
        }
        
    }
}
