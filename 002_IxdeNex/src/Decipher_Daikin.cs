/*
 * Decodes a hex-encoded IR capture into a bracketed protocol string using Daikin-style timings.
 * GetMarkSpace takes one run of mark entries and one run of space entries off the front of the
 * code and classifies the summed durations. GetProtocol passes it the header and repeater as one
 * stream and runs a state machine: it requires a preamble, gathers bits until an interflash and
 * writes them as 8-bit DATA fields. Preamble and interflash fields carry the measured durations,
 * and after an interflash, pairs up to the next preamble are skipped.
 */
namespace IxdeNex
{
    using System;

    internal partial class Decipher_Daikin
    {
        /// <summary>
        /// Nominal durations in GetMarkSpace units (entry count × 25); both logic bits use a 400
        /// mark and differ only in the space, 650 for 0 and 1750 for 1.
        /// </summary>
        public const int LOGIC1_MARK = 400;
        public const int LOGIC1_SPACE = 1750;
        public const int LOGIC0_MARK = 400;
        public const int LOGIC0_SPACE = 650;
        public const int PREAMBLE_MARK = 5050;
        public const int PREAMBLE_SPACE = 2150;
        public const int INTERFLASH_MARK = 400;
        public const int INTERFLASH_SPACE = 20000;
        public const int MARK = 1;
        public const int SPACE = 0;
        public const int DATA_BITS = 8;
        /// <summary>
        /// With these factors a 400 mark is accepted from about 280 to 520, a 650 space from about
        /// 455 to 845, and a 1750 space from about 1225 to 2275.
        /// </summary>
        public const double MIN_RATE = 0.7;
        public const double MAX_RATE = 1.3;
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

        /// <summary>
        /// The preamble space window overlaps the logic-1 space window, so only the long preamble
        /// mark, about 3535 or more, tells the two apart.
        /// </summary>
        private static bool IsPreamble(int MarkDuration, int SpaceDuration)
        {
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
            int max = (int) (INTERFLASH_MARK * MAX_RATE);
            int min = (int) (INTERFLASH_MARK * MIN_RATE);
            if ((MarkDuration < min) || (MarkDuration > max))
            {
                return false;
            }
            // Any space of about 14000 or more qualifies; there is no upper limit.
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
        /// Sums span several entries of one level: mark entries "0108" and "0108" add to 8 × 25 + 8
        /// × 25 = 400. The input must be whole four-character entries, or Substring throws on the
        /// tail.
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
                    // The first non-mark entry switches to summing spaces; a code that starts with
                    // a space leaves MarkDuration 0, which fits no window.
                    if (level != 1)
                    {
                        while (IRCode.Length > 0)
                        {
                            string spaceEntry = IRCode.Substring(0, 4);
                            level = byte.Parse(spaceEntry.Substring(0, 2), System.Globalization.NumberStyles.HexNumber);
                            duration = (byte.Parse(spaceEntry.Substring(2, 2), System.Globalization.NumberStyles.HexNumber) & 0xff) * 0x19;
                            // Stops before the next level-1 entry so the following call begins on
                            // a fresh mark.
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
            // An exhausted code is classed as INTERFLASH even when the last space was short or
            // absent, which makes GetProtocol write out the final bytes.
            if (IRCode.Length == 0)
            {
                return IR_BIT_TYPE.INTERFLASH;
            }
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
        /// Throws ArgumentException when the first pair is not a preamble, when a preamble appears
        /// mid-data, when a data run is not a multiple of 8 bits, or when a pair in DATA fits no
        /// window.
        /// </summary>
        public static string GetProtocol(IRFunction IRFunction)
        {
            string irCode = IRFunction.IRData.Header + IRFunction.IRData.Repeater;
            string protocol = EncloseBrackets(CARRIER_FREQ, IRFunction.wFrqDiv.ToString()) + EncloseBrackets(LOGIC0_TIME, "400/650") + EncloseBrackets(LOGIC1_TIME, "400/1750");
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
                        if (bitType != IR_BIT_TYPE.PREAMBLE)
                        {
                            throw new ArgumentException("Decipher_Daikin: PREAMBLE not found");
                        }
                        // Writes the measured sums; mark entries totalling 202 × 25 and spaces
                        // totalling 86 × 25 give "[PREAMBLE=5050/2150]".
                        protocol = protocol + EncloseBrackets(PREAMBLE, markDuration + "/" + spaceDuration);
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
                                // Bits go out in arrival order, 8 per DATA field; 24 bits give
                                // three fields, while 20 bits throw.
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
                                // At the end of the code this records the final pair as measured,
                                // which can show a short or zero space.
                                protocol = protocol + EncloseBrackets(INTERFLASH, markDuration + "/" + spaceDuration);
                                state = IR_STATE.INTERFLASH;
                                break;
                            }
                            case IR_BIT_TYPE.ERROR:
                                throw new ArgumentException();
                        }
                        break;

                    case IR_STATE.INTERFLASH:
                        // Pairs other than a preamble after an interflash are passed over, so
                        // trailing pairs do not make decoding fail.
                        if (bitType == IR_BIT_TYPE.PREAMBLE)
                        {
                            protocol = protocol + EncloseBrackets(PREAMBLE, markDuration + "/" + spaceDuration);
                            state = IR_STATE.DATA;
                        }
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
        /// Decoder position: before the first preamble, inside data, or after an interflash waiting
        /// for the next preamble.
        /// </summary>
        private enum IR_STATE
        {
            PREAMBLE,
            DATA,
            INTERFLASH
        }
    }
}
