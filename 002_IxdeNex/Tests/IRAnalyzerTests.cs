/*
 * Builds synthetic captures from microsecond durations and checks what IRAnalyzer.ProcessIR makes
 * of them. It checks the parsed divisor and header text, and round trips through the STR, HEX and
 * RAW forms. It also checks the frame descriptions given for ACSON and DAIKIN, and that both
 * refuse a code with no preamble. Frames builds its durations and passes them to Capture to get
 * the text.
 */
using System;
using System.Text;
using Xunit;

namespace IxdeNex.Tests
{
    public class IRAnalyzerTests
    {
        // A capture: divisor 0x6D, then level/count pairs; each duration (in microseconds, 25 per
        // tick) alternates mark and space, starting with a mark, and is split into 0xFF chunks.
        internal static string Capture(params int[] us)
        {
            // The four hex digits 006D are the carrier divisor 0x6D, which the decipher output
            // shows as CFREQUENCY=109.
            StringBuilder sb = new StringBuilder("006D");
            for (int i = 0; i < us.Length; i++)
            {
                string level = i % 2 == 0 ? "01" : "00";
                // Integer division drops any remainder, e.g. 5050 µs is 202 ticks and is written
                // as "01CA".
                int ticks = us[i] / 25;
                // Long durations take several pairs: 20000 µs is 800 ticks, written as 00FF three
                // times and then 0023 (800 − 3×255 = 35).
                for (; ticks > 255; ticks -= 255) sb.Append(level + "FF");
                sb.Append(level + ticks.ToString("X2"));
            }
            return sb.ToString();
        }

        // Two frames (bytes 0xA5 and 0x3C) of preamble, 8 bits and an interflash, then a last mark.
        internal static string Frames(int preMark, int preSpace, int mark, int space0, int space1, int gap)
        {
            var us = new System.Collections.Generic.List<int>();
            foreach (byte b in new byte[] { 0xA5, 0x3C })
            {
                us.Add(preMark); us.Add(preSpace);
                // Bits go most significant first, so 0xA5 gives 10100101, matching the DATA fields
                // expected below.
                for (int bit = 7; bit >= 0; bit--) { us.Add(mark); us.Add((b >> bit & 1) == 1 ? space1 : space0); }
                us.Add(mark); us.Add(gap);
            }
            // Dropping the final gap makes the capture end on the closing mark.
            us.RemoveAt(us.Count - 1);
            return Capture(us.ToArray());
        }

        [Fact]
        public void ProcessIR_GivesCodeThatReadsBackThroughStrHexAndRaw()
        {
            string capture = Frames(5050, 2150, 400, 650, 1750, 20000);
            IRFunction f = IRAnalyzer.ProcessIR(capture);
            Assert.Equal(0x6D, f.wFrqDiv);
            // ProcessIR keeps the level/count text after the divisor and appends one more 00FF
            // pair to the header.
            Assert.Equal(capture.Substring(4) + "00FF", f.IRData.Header);

            IRFunction s = new IRFunction(), h = new IRFunction(), r = new IRFunction();
            s.Set_STR(f.Get_STR());
            h.Set_HEX(f.Get_HEX());
            Assert.True(r.Set_RAW(f.Get_RAW()));
            Assert.Equal(f.Get_STR(), s.Get_STR());
            Assert.Equal(f.Get_HEX(), h.Get_HEX());
            Assert.Equal(f.Get_RAW(), r.Get_RAW());
        }

        /// <summary>
        /// For DAIKIN, the last interflash space is 6375 µs, which is 255 × 25 and comes from the
        /// 00FF pair that ProcessIR appends. ACSON reports 20000 for it.
        /// </summary>
        [Theory]
        [InlineData(DECIPHER_BRAND.ACSON, 4700, 2600, 350, 350, 1000,
            "[CFREQUENCY=109][LOGIC0_TIME=350/350][LOGIC1_TIME=350/1000][PREAMBLE=4700/2600][DATA=10100101][INTERFLASH=350/20000][PREAMBLE=4700/2600][DATA=00111100][INTERFLASH=350/20000]")]
        [InlineData(DECIPHER_BRAND.DAIKIN, 5050, 2150, 400, 650, 1750,
            "[CFREQUENCY=109][LOGIC0_TIME=400/650][LOGIC1_TIME=400/1750][PREAMBLE=5050/2150][DATA=10100101][INTERFLASH=400/20000][PREAMBLE=5050/2150][DATA=00111100][INTERFLASH=400/6375]")]
        public void Get_ProtocolDecipher_DescribesFrames(DECIPHER_BRAND brand, int preMark, int preSpace, int mark, int space0, int space1, string expected)
        {
            IRFunction f = IRAnalyzer.ProcessIR(Frames(preMark, preSpace, mark, space0, space1, 20000));
            Assert.Equal(expected, f.Get_ProtocolDecipher(brand));
        }

        [Theory]
        [InlineData(DECIPHER_BRAND.ACSON)]
        [InlineData(DECIPHER_BRAND.DAIKIN)]
        public void Get_ProtocolDecipher_RefusesCodeWithoutPreamble(DECIPHER_BRAND brand)
        {
            // These durations have no long preamble mark before the data bits.
            IRFunction f = IRAnalyzer.ProcessIR(Capture(400, 1750, 400, 650, 400));
            Assert.Throws<ArgumentException>(() => f.Get_ProtocolDecipher(brand));
        }
    }
}
