/*
 * One variant, "A", is kept, and each argument's plain text goes into a new question's `Text`
 * stream as RTF through a `RichTextBox`. The saved file and HTML pages are written to one folder
 * under the temp path. Its pages are then read back by name and printed. Finally the last
 * argument's RTF is converted directly to HTML.
 */
using System;
using System.IO;
using System.Windows.Forms;
using TestProvider;

// Builds a test with one question per argument, saves and loads it, and extracts its HTML pages.
class Program
{
    static void Main(string[] args)
    {
        if (args.Length == 0)
            args = new[] { "What is 2+2?", "Name a prime number." };
        var test = new TestProvider.TestProvider("Example");
        test.AppendVariant("A");
        // "scratch" is removed by name right after it is added, leaving only "A".
        test.AppendVariant("scratch");
        test.RemoveVariant("scratch");
        var box = new RichTextBox();
        foreach (string text in args)
        {
            test.LastVariant.AppendQuestion();
            box.Text = text;
            // `SaveFile` writes the box's RTF into the question's `Text` stream.
            box.SaveFile(test.LastVariant.LastQuestion.Text, RichTextBoxStreamType.RichText);
        }
        string dir = Path.Combine(Path.GetTempPath(), "TestProviderExample") + Path.DirectorySeparatorChar;
        Directory.CreateDirectory(dir);
        test.SaveToFile(dir + "example.test");
        var loaded = TestProvider.TestProvider.LoadFromFile(dir + "example.test");
        Console.WriteLine("Loaded '{0}': {1} variant(s), {2} question(s)", loaded.Name,
            loaded.VariantList.Count, loaded.LastVariant.QuestionList.Count);
        loaded.Extract(dir);
        for (int j = 0; j < loaded.LastVariant.QuestionList.Count; j++)
        {
            // `GetFileName` gives the page name without ".html"; variant 0 is "A", the only one
            // left.
            string file = dir + loaded.GetFileName(0, j) + ".html";
            Console.WriteLine("== " + file);
            Console.WriteLine(File.ReadAllText(file));
        }
        string html;
        // The box still holds the last argument, so only that question is converted.
        HTMLRTFConverter.RTF_to_HTML(box.Rtf, out html);
        Console.WriteLine("RTF_to_HTML of the last question gives {0} characters of HTML.", html.Length);
    }
}
