using System;
using System.IO;
using HTMLProcessorNET;

// Records an attribute with the versions given, then sends each further argument as a message
// through tidy_out to a document whose message output is a StringWriter, and prints what arrived.
class Program
{
    static void Main(string[] args)
    {
        uint versions = args.Length > 0 ? uint.Parse(args[0]) : 0x1F;
        var attribute = new AttrVersion(TidyAttrId.Unknown, versions);
        var doc = new TidyDocImpl();
        var output = new StringWriter();
        doc.MessageOutput = output;
        localize.tidy_out(doc, string.Format("Recorded attribute {0} for versions 0x{1:X}\n", TidyAttrId.Unknown, versions));
        for (int i = 1; i < args.Length; i++)
            localize.tidy_out(doc, args[i] + "\n");
        Console.Write("Message output received:\n" + output);
    }
}
