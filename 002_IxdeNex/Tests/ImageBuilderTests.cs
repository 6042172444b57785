/*
 * Checks both image builders. Device files and a rule collection go through getBytes and fromBytes
 * and must come back intact. A rules image must also survive a second write and read. A byte
 * changed inside the checksummed range must make both readers throw. The file also checks the line
 * layout of Utils.HexDump. The helpers drop the "START" line that getBytes emits, since the
 * readers reject it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Xunit;

namespace IxdeNex.Tests
{
    public class ImageBuilderTests
    {
        const string Cmd1 = @"\xF2\x01\xF3PORT01A\xF4ON\xF5\xF5";
        const string Cmd2 = @"\xF2\x02\xF3PORT02B\xF4OFF\xF5\xF5";

        static IRFunction Function(string id, int gap)
        {
            // The durations form a preamble of 4700/2600, one bit at 350/1000, then 350/gap and a
            // final mark. Passing a different gap yields a different code.
            IRFunction f = IRAnalyzer.ProcessIR(IRAnalyzerTests.Capture(4700, 2600, 350, 1000, 350, gap, 350));
            f.FunctionID = id;
            return f;
        }

        static IRFile File(string id, params IRFunction[] functions)
        {
            // Every metadata field is filled so that the round trip compares all eight fixed-width
            // fields.
            IRFile file = new IRFile { DeviceID = id, Manufacturer = "Acson", DeviceModel = "A1", RemoteModel = "R1",
                Description = "Living room", FileName = id + ".irx", LastModified = "2026-12-15", DeviceFamily = "AC" };
            file.IRFunctions.AddRange(functions);
            return file;
        }

        static IRRuleCollection Rules()
        {
            IRRuleCollection rules = new IRRuleCollection();
            IRMacro macro = new IRMacro("WAKE");
            macro.actions.Add(new IRMacroAction(Cmd1, 500));
            macro.actions.Add(new IRMacroAction(Cmd2, 0));
            rules.macros.Add(macro);
            string code = Function("POWER", 350).Get_STR();
            rules.irrules.Add(new IRRule("R1", IRPORT_NO.PORT01, code, ACTION_TYPE.MACRO, "WAKE"));
            rules.irrules.Add(new IRRule("R2", IRPORT_NO.PORT02, code, ACTION_TYPE.DIRECT_CMD, Cmd2));
            return rules;
        }

        // Replaces the byte at offset 0x20 of the first page (inside the checksummed range).
        static List<string> Corrupt(List<string> lines)
        {
            // Each line starts with 8 address characters, then two hex characters per byte, so
            // byte 0x20 sits at characters 72–73. In a CFIRRLS image that byte belongs to the
            // version field at 0x32001E. In a CFIRX image it lies between the version field and
            // the vector page. Both readers sum bytes from offset 4 through the end address, which
            // covers it.
            lines[0] = lines[0].Substring(0, 8 + 0x40) + "FE" + lines[0].Substring(8 + 0x42);
            return lines;
        }

        static List<string> AfterStart(Array image)
        {
            // Both builders return a string[] whose first element is "START".
            return ((string[])image).Skip(1).ToList();
        }

        [Fact]
        public void CFIRX_ReadsBackEveryFileAndFunction()
        {
            // SWING's carrier divisor 0x7D is the byte value of the brace that closes a function.
            IRFunction swing = Function("SWING", 350);
            swing.wFrqDiv = 0x7D;
            List<IRFile> files = new List<IRFile> { File("TV", Function("POWER", 350), Function("MODE", 1000)), File("FAN", Function("SPEED", 350), swing) };

            // Two files fill two eight-byte vector slots, so this also checks that the reader
            // walks the vector table past its first entry.
            List<IRFile> back = CFIRXBuilder.fromBytes(AfterStart(CFIRXBuilder.getBytes(files)));

            Assert.Equal(files.Count, back.Count);
            for (int i = 0; i < files.Count; i++)
            {
                Assert.Equal(new[] { files[i].DeviceID, files[i].Manufacturer, files[i].DeviceModel, files[i].RemoteModel, files[i].Description, files[i].FileName, files[i].LastModified, files[i].DeviceFamily },
                             new[] { back[i].DeviceID, back[i].Manufacturer, back[i].DeviceModel, back[i].RemoteModel, back[i].Description, back[i].FileName, back[i].LastModified, back[i].DeviceFamily });
                Assert.Equal(files[i].IRFunctions.Select(f => f.FunctionID + ":" + f.Get_STR()), back[i].IRFunctions.Select(f => f.FunctionID + ":" + f.Get_STR()));
            }
        }

        [Fact]
        public void CFIRRLS_ReadsBackMacrosActionsAndRulesAndWritesThemAgain()
        {
            IRRuleCollection rules = Rules();

            // The CFIRRLS reader needs the page lines joined into one string.
            IRRuleCollection back = CFIRRLSBuilder.fromBytes(string.Concat(AfterStart(CFIRRLSBuilder.getBytes(rules))));
            // A rule set read back is written again as it was.
            IRRuleCollection again = CFIRRLSBuilder.fromBytes(string.Concat(AfterStart(CFIRRLSBuilder.getBytes(back))));

            Assert.Equal("WAKE", back.macros.Single().name);
            Assert.Equal(new[] { Cmd1 + "/500", Cmd2 + "/0" }, back.macros[0].actions.Select(a => a.command + "/" + a.delay));
            // Only R2 is a DIRECT_CMD rule, so one direct command entry is expected after each
            // pass.
            Assert.Equal(1, back.Direct_cmd_count);
            Assert.Equal(1, again.Direct_cmd_count);
            Assert.Equal(rules.irrules.Select(r => string.Join("|", r.name, r.port, r.type, r.action_data, r.ircode_str)),
                         back.irrules.Select(r => string.Join("|", r.name, r.port, r.type, r.action_data, r.ircode_str)));
        }

        [Fact]
        public void FromBytes_RefusesImageWhoseChecksumDoesNotMatch()
        {
            List<string> cfirx = Corrupt(AfterStart(CFIRXBuilder.getBytes(new List<IRFile> { File("TV", Function("POWER", 350)) })));
            List<string> cfirrls = Corrupt(AfterStart(CFIRRLSBuilder.getBytes(Rules())));

            // Both readers put "Checksum" in the message of the exception they throw on a
            // mismatch.
            Assert.Contains("Checksum", Assert.Throws<ArgumentException>(() => CFIRXBuilder.fromBytes(cfirx)).Message);
            Assert.Contains("Checksum", Assert.Throws<ArgumentException>(() => CFIRRLSBuilder.fromBytes(string.Concat(cfirrls))).Message);
        }

        [Fact]
        public void HexDump_WritesOneLinePerSixteenBytes()
        {
            // Seventeen bytes from 0x41 to 0x51, i.e. 'A' through 'Q'.
            string[] lines = Utils.HexDump(Enumerable.Range(0x41, 17).Select(i => (byte)i).ToArray()).Split(new[] { Environment.NewLine }, StringSplitOptions.None);

            // Sixteen bytes fill the first line and one byte fills the second. The third element
            // is the empty text after the final newline.
            Assert.Equal(3, lines.Length);
            Assert.EndsWith("  ABCDEFGHIJKLMNOP", lines[0]);
            Assert.StartsWith("00000010   51", lines[1]);
        }
    }
}
