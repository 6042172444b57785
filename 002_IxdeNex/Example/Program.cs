/*
 * Runs one capture through the library from end to end. It takes the only argument as a capture
 * and prints the function's STR, RAW, carrier and hex forms. It then writes example.cfirx and
 * example.cfirrls to the working directory and reads both back, printing what was recovered. The
 * reads also leave hex dump text files beside them.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using IxdeNex;

// Example of the IxdeNex library: a capture string becomes an IR function, which then goes
// through a CFIRX image (IR files) and a CFIRRLS image (rules and macros), each written and read back.
class Program
{
    static int Main(string[] args)
    {
        // A wrong argument count and a null from ProcessIR take the same usage path.
        IRFunction func = args.Length == 1 ? IRAnalyzer.ProcessIR(args[0]) : null;
        if (func == null)
        {
            Console.Error.WriteLine("usage: Example.exe CAPTURE (4 hex digits of carrier divisor, then level/count pairs of 2 hex digits each)");
            return 1;
        }
        func.FunctionID = "POWER";
        Console.WriteLine("STR:     " + func.Get_STR());
        Console.WriteLine("RAW:     " + IRTranslator.STR_To_RAW(func));
        Console.WriteLine("Carrier: " + func.GetCarrierFreq() + " kHz");
        Console.Write(Utils.HexDump(func.Get_HEX()));

        IRFile file = new IRFile { DeviceID = "TV", Manufacturer = "Example", FileName = "tv.irx" };
        file.IRFunctions.Add(func);
        // getBytes returns a string[] boxed as Array, so the cast is needed before writing one
        // line per array element.
        File.WriteAllLines("example.cfirx", (string[])CFIRXBuilder.getBytes(new List<IRFile> { file }));
        // The first line of the file is "START", which CFIRXBuilder.fromBytes rejects, so it is
        // skipped.
        foreach (IRFile f in CFIRXBuilder.fromBytes(File.ReadAllLines("example.cfirx").Skip(1).ToList()))
            foreach (IRFunction g in f.IRFunctions)
                Console.WriteLine("CFIRX:   " + f.DeviceID + " " + f.Manufacturer + " " + g.FunctionID + " " + g.Get_STR());

        string cmd = @"\xF2\x01\xF3PORT01A\xF4ON\xF5\xF5";
        IRMacro macro = new IRMacro("WAKE");
        macro.actions.Add(new IRMacroAction(cmd, 500));
        IRRuleCollection rules = new IRRuleCollection();
        rules.macros.Add(macro);
        // A MACRO rule names the macro ("WAKE") in its action data. The DIRECT_CMD rule below
        // carries the command text itself.
        rules.irrules.Add(new IRRule("MACRO", IRPORT_NO.PORT01, func.Get_STR(), ACTION_TYPE.MACRO, "WAKE"));
        rules.irrules.Add(new IRRule("DIRECT", IRPORT_NO.PORT02, func.Get_STR(), ACTION_TYPE.DIRECT_CMD, cmd));
        File.WriteAllLines("example.cfirrls", (string[])CFIRRLSBuilder.getBytes(rules));
        // CFIRRLSBuilder.fromBytes takes one string and re-slices it into 520-character pages, so
        // the lines after "START" are joined with no separators.
        IRRuleCollection back = CFIRRLSBuilder.fromBytes(string.Concat(File.ReadAllLines("example.cfirrls").Skip(1)));
        foreach (IRMacro m in back.macros)
            foreach (IRMacroAction a in m.actions)
                Console.WriteLine("Macro:   " + m.name + " " + a.command + " delay " + a.delay);
        foreach (IRRule r in back.irrules)
            Console.WriteLine("Rule:    " + r.name + " " + r.port + " " + r.type + " " + r.action_data + " " + r.ircode_str);
        return 0;
    }
}
