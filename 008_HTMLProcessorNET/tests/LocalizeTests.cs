/*
 * Checks that `tidy_out` appends each message unchanged to the writer of the document passed, with
 * no separator, and leaves another document's writer empty.
 */
using System.IO;
using HTMLProcessorNET;
using Xunit;

public class LocalizeTests
{
    [Fact]
    public void TidyOutWritesToThatDocumentsOutputOnly()
    {
        var doc = new TidyDocImpl { MessageOutput = new StringWriter() };
        var other = new TidyDocImpl { MessageOutput = new StringWriter() };
        localize.tidy_out(doc, "first ");
        localize.tidy_out(doc, "second");
        Assert.Equal("first second", doc.MessageOutput.ToString());
        Assert.Equal("", other.MessageOutput.ToString());
    }
}
