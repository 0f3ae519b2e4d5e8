/*
 * Tests `TestProvider`: appending and removing variants and questions, saving and loading through
 * gzip-compressed `BinaryFormatter` data whose binder admits listed types only, per-question HTML
 * extraction, and the RTF-to-HTML converter. Each test gets its own temporary directory, deleted
 * in `Dispose`. `AddQuestion` and `TextOf` move plain text into and out of a question's `Text`
 * stream as RTF through a `RichTextBox`.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;
using TestProvider;
using Xunit;

using Provider = TestProvider.TestProvider;

public class ProviderTests : IDisposable
{
    readonly string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;

    public ProviderTests() => Directory.CreateDirectory(dir);

    public void Dispose() => Directory.Delete(dir, true);

    static void AddQuestion(Variant variant, string text)
    {
        variant.AppendQuestion();
        using (var box = new RichTextBox { Text = text })
            box.SaveFile(variant.LastQuestion.Text, RichTextBoxStreamType.RichText);
    }

    static string TextOf(Question question)
    {
        // Writing leaves the stream at its end, so it is rewound before loading.
        question.Text.Position = 0;
        using (var box = new RichTextBox())
        {
            box.LoadFile(question.Text, RichTextBoxStreamType.RichText);
            // Mono's RichTextBox ends the loaded text with the last paragraph's "\n".
            return box.Text.TrimEnd('\n');
        }
    }

    [Fact]
    public void VariantsAndQuestionsAreAppendedAndRemoved()
    {
        var test = new Provider();
        // A new provider has no variants, so `LastVariant` is null.
        Assert.Null(test.LastVariant);
        test.AppendVariant("A");
        test.AppendVariant("B");
        test.AppendVariant("A");
        // Removing "A" by name takes the first of the two, giving B then A; removing index 5, past
        // the end, changes nothing.
        test.RemoveVariant("A");
        test.RemoveVariant(5);
        Assert.Equal(new[] { "B", "A" }, test.VariantList.ConvertAll(v => v.Name));
        test.RemoveVariant(0);
        Assert.Equal("A", test.LastVariant.Name);

        Variant variant = test.LastVariant;
        // A new variant has no questions, so `LastQuestion` is null.
        Assert.Null(variant.LastQuestion);
        variant.AppendQuestion();
        variant.AppendQuestion();
        variant.LastQuestion.Answer = 2;
        // Removing index 0 leaves the second question, the one with answer 2, and a now
        // out-of-range index 1 throws.
        variant.RemoveQuestion(0);
        Assert.Equal(2, variant.LastQuestion.Answer);
        Assert.Throws<ArgumentOutOfRangeException>(() => variant.RemoveQuestion(1));
    }

    [Fact]
    public void SavedTestLoadsBackWithItsQuestions()
    {
        var test = new Provider("exam");
        test.AppendVariant("V1");
        AddQuestion(test.LastVariant, "two plus two");
        test.LastVariant.LastQuestion.Ball = 1.5f;
        test.LastVariant.LastQuestion.Countdown = 30;
        string file = dir + "t.test";
        test.SaveToFile(file);

        Provider loaded = Provider.LoadFromFile(file);
        Assert.Equal("exam", loaded.Name);
        Assert.Equal("V1", loaded.LastVariant.Name);
        Question question = Assert.Single(loaded.LastVariant.QuestionList);
        Assert.Equal(1.5f, question.Ball);
        Assert.Equal(30, question.Countdown);
        Assert.Equal("two plus two", TextOf(question));
    }

    public static IEnumerable<object[]> Graphs()
    {
        // Only the `List<int[]>` graph is admitted; the others, each a different shape of type,
        // are refused.
        yield return new object[] { new Version(1, 0), false };
        yield return new object[] { new Dictionary<string, int>(), false };
        yield return new object[] { new List<Version>(), false };
        yield return new object[] { new Version[1][], false };
        yield return new object[] { new List<int[]> { new[] { 1 } }, true };
    }

    [Theory]
    [MemberData(nameof(Graphs))]
    public void BinderAdmitsOnlyListedTypes(object graph, bool allowed)
    {
        // The graph is written gzip-compressed with `BinaryFormatter`, the form `LoadFromFile`
        // reads.
        string file = dir + "g.test";
        using (var output = File.Create(file))
        using (var gzip = new GZipStream(output, CompressionMode.Compress))
            new BinaryFormatter().Serialize(gzip, graph);
        // An admitted graph is built and only then fails the cast to TestProvider.
        if (allowed)
            Assert.Throws<InvalidCastException>(() => Provider.LoadFromFile(file));
        else
            Assert.Throws<SerializationException>(() => Provider.LoadFromFile(file));
    }

    [Fact]
    public void ExtractWritesOneHtmlFilePerQuestion()
    {
        var test = new Provider();
        test.AppendVariant();
        AddQuestion(test.LastVariant, "first question");
        test.AppendVariant();
        AddQuestion(test.LastVariant, "second <b> & more");
        test.Extract(dir);

        Assert.Equal(2, Directory.GetFiles(dir, "*.html").Length);
        Assert.Contains("first question", File.ReadAllText(dir + test.GetFileName(0, 0) + ".html"));
        // The second question's text is HTML-escaped in its page, with "<", ">" and "&" written as
        // entities.
        Assert.Contains("second &lt;b&gt; &amp; more", File.ReadAllText(dir + "1_0.html"));
    }

    [Fact]
    public void ExtractedPageShowsAccentedLetters()
    {
        var test = new Provider();
        test.AppendVariant();
        AddQuestion(test.LastVariant, "café naïve");
        test.Extract(dir);
        // Decoding first lets the check pass whether the accented letters are written as entities
        // or as characters.
        Assert.Contains("café naïve", WebUtility.HtmlDecode(File.ReadAllText(dir + "0_0.html")));
    }

    [Fact]
    public void EmptyQuestionLoadsIntoARichTextBox()
    {
        Question question = Question.Empty;
        // `Empty` holds RTF, with the header at the start of its stream, that loads as empty text.
        Assert.StartsWith(@"{\rtf", System.Text.Encoding.ASCII.GetString(question.Text.ToArray()));
        Assert.Equal("", TextOf(question));
    }

    [Fact]
    public void RtfToHtmlGivesThePageOfTheText()
    {
        string html;
        HTMLRTFConverter.RTF_to_HTML(@"{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 Hello \b world\b0\par}", out html);
        // `\b` and `\b0` become a bold element, and `\par` closes the paragraph; the page ends
        // with "</html>" and CRLF.
        Assert.Contains("<p>Hello <b>world</b></p>", html);
        Assert.EndsWith("</html>\r\n", html);
    }
}
