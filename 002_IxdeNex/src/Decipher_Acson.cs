/*
 * Turns a captured IR code into a bracketed text description of a frame with Acson-style timings.
 * The code is a hex string of four-character level/duration entries. GetProtocol joins the header
 * and repeater and calls GetMarkSpace again and again; each call takes one mark run and one space
 * run off the front and classifies the summed pair. A state machine requires a preamble first,
 * collects 0/1 bits until an interflash, writes them as 8-bit DATA fields and then starts a new
 * frame.
 */
namespace IxdeNex
{
    using System;

    internal class Decipher_Acson
    {
        /// <summary>
        /// Nominal mark and space lengths in the units GetMarkSpace produces (entry count times
        /// 25); the Is... checks accept MIN_RATE to MAX_RATE times these values.
        /// </summary>
        public const int LOGIC1_MARK = 350;
        public const int LOGIC1_SPACE = 1000;
        public const int LOGIC0_MARK = 350;
        public const int LOGIC0_SPACE = 350;
        public const int PREAMBLE_MARK = 4700;
        public const int PREAMBLE_SPACE = 2600;
        public const int INTERFLASH_MARK = 350;
        public const int INTERFLASH_SPACE = 20000;
        public const int MARK = 1;
        public const int SPACE = 0;
        public const int DATA_BITS = 8;
        /// <summary>
        /// With these factors a nominal 350 is accepted from roughly 245 to 455, the scaled bounds
        /// being truncated to int.
        /// </summary>
        public const double MIN_RATE = 0.7;
        public const double MAX_RATE = 1.3;
        /// <summary>
        /// Labels EncloseBrackets puts before each value, giving fields such as
        /// "[LOGIC0_TIME=350/350]".
        /// </summary>
        public const string PREAMBLE = "PREAMBLE=";
        public const string DATA = "DATA=";
        public const string CARRIER_FREQ = "CFREQUENCY=";
        public const string LOGIC0_TIME = "LOGIC0_TIME=";
        public const string LOGIC1_TIME = "LOGIC1_TIME=";
        public const string SPACE_TIME = "SPACE_TIME=";
        public const string INTERFLASH = "INTERFLASH=";

        private static string EncloseBrackets(string Field, string Value)
        {
            return "[" + Field + Value + "]";
        }

        private static bool IsPreamble(int MarkDuration, int SpaceDuration)
        {
            // Both halves must fit: for the 4700/2600 preamble the mark window is roughly 3290 to
            // 6110 and the space window roughly 1820 to 3380.
            int max = (int) (PREAMBLE_MARK * MAX_RATE);
            int min = (int) (PREAMBLE_MARK * MIN_RATE);
            if ((MarkDuration < min) || (MarkDuration > max))
            {
                return false;
            }
            max = (int) (PREAMBLE_SPACE * MAX_RATE);
            min = (int) (PREAMBLE_SPACE * MIN_RATE);
            return ((SpaceDuration >= min) && (SpaceDuration <= max));
        }

        private static bool IsInterflash(int MarkDuration, int SpaceDuration)
        {
            // Only a lower bound applies to the space, about 14000, so any longer gap still counts
            // as an interflash.
            int max = (int) (INTERFLASH_MARK * MAX_RATE);
            int min = (int) (INTERFLASH_MARK * MIN_RATE);
            if ((MarkDuration < min) || (MarkDuration > max))
            {
                return false;
            }
            min = (int) (INTERFLASH_SPACE * MIN_RATE);
            return (SpaceDuration >= min);
        }

        private static bool IsLogic1(int MarkDuration, int SpaceDuration)
        {
            int max = (int) (LOGIC1_MARK * MAX_RATE);
            int min = (int) (LOGIC1_MARK * MIN_RATE);
            if ((MarkDuration < min) || (MarkDuration > max))
            {
                return false;
            }
            max = (int) (LOGIC1_SPACE * MAX_RATE);
            min = (int) (LOGIC1_SPACE * MIN_RATE);
            return ((SpaceDuration >= min) && (SpaceDuration <= max));
        }

        private static bool IsLogic0(int MarkDuration, int SpaceDuration)
        {
            int max = (int) (LOGIC0_MARK * MAX_RATE);
            int min = (int) (LOGIC0_MARK * MIN_RATE);
            if ((MarkDuration < min) || (MarkDuration > max))
            {
                return false;
            }
            max = (int) (LOGIC0_SPACE * MAX_RATE);
            min = (int) (LOGIC0_SPACE * MIN_RATE);
            return ((SpaceDuration >= min) && (SpaceDuration <= max));
        }

        /// <summary>
        /// Each entry is two hex digits of level and two of duration count, with duration = count ×
        /// 0x19, so "010E" is a level-1 entry of 14 × 25 = 350. Adjacent level-1 entries add to
        /// MarkDuration, then adjacent level-0 entries add to SpaceDuration. The code must consist
        /// of whole four-character entries, because Substring throws on a shorter tail.
        /// </summary>
        private static IR_BIT_TYPE GetMarkSpace(string IRCode, out int MarkDuration, out int SpaceDuration, out string NewIRCode)
        {
            MarkDuration = 0;
            SpaceDuration = 0;
            NewIRCode = "";
            if (IRCode.Length > 0)
            {
                while (true)
                {
                    string markEntry = IRCode.Substring(0, 4);
                    int level = byte.Parse(markEntry.Substring(0, 2), System.Globalization.NumberStyles.HexNumber);
                    int duration = (byte.Parse(markEntry.Substring(2, 2), System.Globalization.NumberStyles.HexNumber) & 0xff) * 0x19;
                    // A code that starts with a space leaves MarkDuration at 0, which no window
                    // accepts, so the result is ERROR unless the code runs out.
                    if (level != 1)
                    {
                        while (IRCode.Length > 0)
                        {
                            string spaceEntry = IRCode.Substring(0, 4);
                            level = byte.Parse(spaceEntry.Substring(0, 2), System.Globalization.NumberStyles.HexNumber);
                            duration = (byte.Parse(spaceEntry.Substring(2, 2), System.Globalization.NumberStyles.HexNumber) & 0xff) * 0x19;
                            // The next mark entry is left unconsumed, so the following call starts
                            // on it.
                            if (level != 0)
                            {
                                break;
                            }
                            SpaceDuration += duration;
                            IRCode = IRCode.Remove(0, 4);
                        }
                        break;
                    }
                    MarkDuration += duration;
                    IRCode = IRCode.Remove(0, 4);
                    if (IRCode.Length <= 0)
                    {
                        break;
                    }
                }
            }
            NewIRCode = IRCode;
            // Running out of code always yields INTERFLASH, whatever the sums, so GetProtocol
            // writes out the last collected bits at the end of the capture.
            if (IRCode.Length == 0)
            {
                return IR_BIT_TYPE.INTERFLASH;
            }
            // For these constants the four windows do not overlap, so the order of checks does not
            // change the result.
            if (IsPreamble(MarkDuration, SpaceDuration))
            {
                return IR_BIT_TYPE.PREAMBLE;
            }
            if (IsLogic1(MarkDuration, SpaceDuration))
            {
                return IR_BIT_TYPE.LOGIC_1;
            }
            if (IsLogic0(MarkDuration, SpaceDuration))
            {
                return IR_BIT_TYPE.LOGIC_0;
            }
            if (IsInterflash(MarkDuration, SpaceDuration))
            {
                return IR_BIT_TYPE.INTERFLASH;
            }
            return IR_BIT_TYPE.ERROR;
        }

        /// <summary>
        /// Preamble and interflash fields carry the nominal strings, not the measured sums. Throws
        /// ArgumentException if the code does not open with a preamble, if a preamble turns up
        /// inside data, if a pair fits no window, or if a data run is not a whole number of bytes.
        /// </summary>
        public static string GetProtocol(IRFunction IRFunction)
        {
            string irCode = IRFunction.IRData.Header + IRFunction.IRData.Repeater;
            string protocol = EncloseBrackets(CARRIER_FREQ, IRFunction.wFrqDiv.ToString()) + EncloseBrackets(LOGIC0_TIME, "350/350") + EncloseBrackets(LOGIC1_TIME, "350/1000");
            IR_STATE state = IR_STATE.PREAMBLE;
            string bits = "";
            while (irCode.Length > 0)
            {
                int markDuration;
                int spaceDuration;
                string remainingCode;
                IR_BIT_TYPE bitType = GetMarkSpace(irCode, out markDuration, out spaceDuration, out remainingCode);
                switch (state)
                {
                    case IR_STATE.PREAMBLE:
                        // A capture made of a single pair comes back as INTERFLASH because it
                        // empties the code, so it fails here.
                        if (bitType != IR_BIT_TYPE.PREAMBLE)
                        {
                            throw new ArgumentException("Decipher_Daikin: PREAMBLE not found");
                        }
                        protocol = protocol + EncloseBrackets(PREAMBLE, "4700/2600");
                        state = IR_STATE.DATA;
                        break;

                    case IR_STATE.DATA:
                        switch (bitType)
                        {
                            case IR_BIT_TYPE.PREAMBLE:
                                throw new ArgumentException("Decipher_Daikin: wrong PREAMBLE sequence");

                            case IR_BIT_TYPE.LOGIC_1:
                                bits = bits + "1";
                                break;

                            case IR_BIT_TYPE.LOGIC_0:
                                bits = bits + "0";
                                break;

                            case IR_BIT_TYPE.INTERFLASH:
                            {
                                // Example: 16 bits become two DATA fields in arrival order, while
                                // 12 bits throw. Zero bits pass and add only the INTERFLASH field.
                                if ((bits.Length % 8) != 0)
                                {
                                    throw new ArgumentException("Decipher_Daikin: Data Bit ");
                                }
                                int byteCount = bits.Length / 8;
                                for (int i = 0; i < byteCount; i++)
                                {
                                    int startIndex = i * 8;
                                    protocol = protocol + EncloseBrackets(DATA, bits.Substring(startIndex, 8));
                                }
                                bits = "";
                                protocol = protocol + EncloseBrackets(INTERFLASH, "350/20000");
                                state = IR_STATE.INTERFLASH;
                                break;
                            }
                            case IR_BIT_TYPE.ERROR:
                                throw new ArgumentException("Mark/Space Bit Width out of range");
                        }
                        break;

                    case IR_STATE.INTERFLASH:
                        // The pair after an interflash is taken as the next preamble without
                        // checking its class, and decoding returns to DATA.
                        protocol = protocol + EncloseBrackets(PREAMBLE, "4700/2600");
                        state = IR_STATE.DATA;
                        break;
                }
                irCode = remainingCode;
            }
            return protocol;
        }
        /// <summary>
        /// Class of one mark/space pair as returned by GetMarkSpace.
        /// </summary>
        private enum IR_BIT_TYPE
        {
            PREAMBLE,
            LOGIC_1,
            LOGIC_0,
            INTERFLASH,
            ERROR
        }

        /// <summary>
        /// Decoder position: before the first preamble, inside data bits, or just after an
        /// interflash.
        /// </summary>
        private enum IR_STATE
        {
            PREAMBLE,
            DATA,
            INTERFLASH
        }
    }
}
