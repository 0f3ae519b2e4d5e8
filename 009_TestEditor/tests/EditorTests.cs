/*
 * Tests run against a live `MainForm`, reaching private controls and handlers by reflection
 * through `Get` and `Call`. Each test gets a new form, shown and pumped once, and disposes it
 * afterwards. `Page` is always the selected variant tab, so calls after `AddVariant` or `OpenTest`
 * act on the newly selected tab. `Shown` joins text, time, value and answer with "|", so one
 * string compares a whole visible question, and a fresh empty question reads "|0|0|0". `RuleTests`
 * checks the static validation and conversion helpers without a form.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using TestEditor;
using TestEditor.UIComponents;
using TestProvider;
using Xunit;

// Drives the main window and the controls of its VariantTabPage as a user would: typing into the
// fields, clicking the toolbar buttons (their handlers) and setting the question number.
public class EditorTests : IDisposable
{
    readonly MainForm form = new MainForm();

    public EditorTests()
    {
        // Showing the form and pumping pending messages once lets the controls' handles exist
        // before a test types into them.
        form.Show();
        Application.DoEvents();
    }

    public void Dispose()
    {
        form.Dispose();
    }

    VariantTabPage Page
    {
        // `MainForm` selects every page it adds, so this follows the variant added or loaded last
        // unless a test selects another tab.
        get { return (VariantTabPage)Get<TabControl>(form, "variantTabControl").SelectedTab; }
    }

    static T Get<T>(object owner, string field)
    {
        // Looks the field up on the owner's runtime type; a wrong name makes `GetField` return
        // null and the call fail.
        return (T)owner.GetType().GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(owner);
    }

    // Calls a handler; with a text, first types it into the handler's field and calls its
    // Validating handler, answering whether the text was accepted.
    static bool Call(object owner, string handler, string text = null)
    {
        // Click handlers get `EventArgs.Empty`, while validating handlers get this
        // `CancelEventArgs`, whose `Cancel` flag is the answer.
        var args = new CancelEventArgs();
        // The field is named by the handler's text before the first "_":
        // "timeToolStripTextBox_Validating" types into "timeToolStripTextBox".
        if (text != null)
            Get<ToolStripItem>(owner, handler.Substring(0, handler.IndexOf('_'))).Text = text;
        owner.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance)
            .Invoke(owner, new object[] { null, text != null ? args : EventArgs.Empty });
        // With no text, `args` is never passed on, so the answer is simply true.
        return !args.Cancel;
    }

    /// <summary>
    /// Only the fields change here; the question in the variant is updated later, when the number
    /// changes or the test is saved.
    /// </summary>
    void Type(string text, string time, string ball, string answer)
    {
        QuestionEditUserControl edit = Page.QuestionEditUserControl;
        Get<RichTextBox>(edit, "mainRichTextBox").Text = text;
        Get<ToolStripTextBox>(edit, "timeToolStripTextBox").Text = time;
        Get<ToolStripTextBox>(edit, "valueToolStripTextBox").Text = ball;
        Get<ToolStripTextBox>(edit, "answerToolStripTextBox").Text = answer;
    }

    string Shown()
    {
        QuestionEditUserControl edit = Page.QuestionEditUserControl;
        // The trailing newline is trimmed so that text loaded from RTF compares equal to what was
        // typed.
        return Get<RichTextBox>(edit, "mainRichTextBox").Text.TrimEnd('\n') + "|" + Get<ToolStripTextBox>(edit, "timeToolStripTextBox").Text
            + "|" + Get<ToolStripTextBox>(edit, "valueToolStripTextBox").Text + "|" + Get<ToolStripTextBox>(edit, "answerToolStripTextBox").Text;
    }

    void Number(string text)
    {
        // Setting the combo's text is how these tests change the question number, which makes the
        // editor store the shown question and load the chosen one.
        Get<ToolStripComboBox>(Page.QuestionManagerUserControl, "currentQuestionToolStripComboBox").Text = text;
    }

    void AddQuestion()
    {
        // The click sends `AppendNewQuestion` up to `MainForm`, which adds an empty question and
        // its number to the combo.
        Call(Page.QuestionManagerUserControl, "addQuestionToolStripButton_Click");
    }

    [Fact]
    public void NewTestHasOneVariantWithOneEmptyQuestion()
    {
        Type("old", "1", "1", "1");
        // Focusing the editor puts focus inside the tab page that `NewTest` then disposes.
        Get<RichTextBox>(Page.QuestionEditUserControl, "mainRichTextBox").Focus();
        Application.DoEvents();
        form.NewTest();
        Assert.Single(form.TestProvider.VariantList);
        Assert.Same(form.TestProvider.LastVariant, Page.QuestionManagerUserControl.Variant);
        Assert.Single(Page.QuestionManagerUserControl.Variant.QuestionList);
        // The new test's question is empty in every field, with nothing kept from the typed "old"
        // values.
        Assert.Equal("|0|0|0", Shown());
    }

    [Fact]
    public void SwitchingNumberStoresEditedQuestionAndShowsChosenOne()
    {
        Type("first", "10", "2", "3");
        AddQuestion();
        // Adding a question shows the new empty one at number 2.
        Assert.Equal("|0|0|0", Shown());
        Type("second", "20", "4", "1");
        // Changing to 1 stores "second" at index 1 and loads "first"; changing back to 2 stores
        // "first" and reloads "second".
        Number("1");
        Assert.Equal("first|10|2|3", Shown());
        Number("2");
        Assert.Equal("second|20|4|1", Shown());
        Question first = Page.QuestionManagerUserControl.Variant.QuestionList[0];
        // The fields' texts are parsed into the stored question: "10", "2" and "3" become 10, 2f
        // and 3.
        Assert.Equal(10, first.Countdown);
        Assert.Equal(2f, first.Ball);
        Assert.Equal(3, first.Answer);
    }

    [Fact]
    public void DeleteShowsTheNextQuestionOrThePreviousAndKeepsTheLastOne()
    {
        Type("a", "1", "1", "1");
        AddQuestion(); Type("b", "2", "2", "2");
        AddQuestion(); Type("c", "3", "3", "3");
        // With a, b and c at numbers 1 to 3, number 2 is acted on, so the first delete removes b
        // and shows c, which takes its place.
        Number("2");
        Call(Page.QuestionManagerUserControl, "deleteCurrentQuestionToolStripButton_Click");
        Assert.Equal("c|3|3|3", Shown());
        // c is now last, at index 1, so deleting it shows the one before, a.
        Call(Page.QuestionManagerUserControl, "deleteCurrentQuestionToolStripButton_Click");
        Assert.Equal("a|1|1|1", Shown());
        // One question is left, so this delete changes nothing.
        Call(Page.QuestionManagerUserControl, "deleteCurrentQuestionToolStripButton_Click");
        Assert.Single(Page.QuestionManagerUserControl.Variant.QuestionList);
        Assert.Equal("a|1|1|1", Shown());
    }

    [Fact]
    public void DeleteWithNoNumberInTheBoxRemovesTheShownQuestion()
    {
        Type("a", "1", "1", "1");
        AddQuestion(); Type("b", "2", "2", "2");
        // "abc" is no number, so the delete uses number 2, the last acted on, and removes b,
        // leaving a shown.
        Number("abc");
        Call(Page.QuestionManagerUserControl, "deleteCurrentQuestionToolStripButton_Click");
        Assert.Single(Page.QuestionManagerUserControl.Variant.QuestionList);
        Assert.Equal("a|1|1|1", Shown());
    }

    [Fact]
    public void ToolbarFormatsTheSelection()
    {
        QuestionEditUserControl edit = Page.QuestionEditUserControl;
        RichTextBox box = Get<RichTextBox>(edit, "mainRichTextBox");
        box.Text = "formatted";
        box.SelectAll();
        // Each button toggles one style on the selection, so clicking italic a second time clears
        // only italic.
        foreach (string button in new[] { "boldFontToolStripButton", "italicToolStripButton", "underLineToolStripButton" })
            Get<ToolStripButton>(edit, button).PerformClick();
        Assert.Equal(FontStyle.Bold | FontStyle.Italic | FontStyle.Underline, box.SelectionFont.Style);
        Get<ToolStripButton>(edit, "italicToolStripButton").PerformClick();
        Assert.Equal(FontStyle.Bold | FontStyle.Underline, box.SelectionFont.Style);
        // Setting the size combo's text applies that size to the selection with no further click.
        Get<ToolStripComboBox>(edit, "sizeFontToolStripComboBox").Text = "14";
        Assert.Equal(14f, box.SelectionFont.Size);
        ToolStripComboBox font = Get<ToolStripComboBox>(edit, "fontToolStripComboBox");
        font.SelectedIndex = font.Items.Count - 1;
        Assert.Equal(font.SelectedItem.ToString(), box.SelectionFont.FontFamily.Name);
        Get<ToolStripButton>(edit, "centerAligmentToolStripButton").PerformClick();
        Assert.Equal(HorizontalAlignment.Center, box.SelectionAlignment);
        // With no family selected, as the caret's sync leaves it for a family missing from the
        // list, the combo still paints.
        Exception thrown = null;
        // Exceptions thrown while the message loop paints are delivered to
        // `Application.ThreadException`, so they are recorded here.
        System.Threading.ThreadExceptionEventHandler record = (s, e) => thrown = e.Exception;
        Application.ThreadException += record;
        // The private `dontChangeSelection` flag is true only around clearing the index, as during
        // the caret's sync, and false again before the repaint.
        FieldInfo syncing = typeof(QuestionEditUserControl).GetField("dontChangeSelection", BindingFlags.NonPublic | BindingFlags.Instance);
        syncing.SetValue(edit, true);
        font.ComboBox.SelectedIndex = -1;
        syncing.SetValue(edit, false);
        // `Refresh` and `DoEvents` make the combo paint with no family selected.
        font.ComboBox.Refresh();
        Application.DoEvents();
        Application.ThreadException -= record;
        Assert.Null(thrown);
    }

    static System.Collections.Generic.IEnumerable<Control> Controls(Control parent)
    {
        // Yields every descendant control, each one before its own children.
        return parent.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(Controls(c)));
    }

    [Fact]
    public void OpeningAQuestionFileLoadsItAndKeepsItsName()
    {
        // A unique temporary name keeps concurrent runs from sharing the file.
        string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".rtf");
        File.WriteAllText(file, @"{\rtf1 loaded\par}");
        QuestionEditUserControl edit = Page.QuestionEditUserControl;
        // Mono's dialog starts in the folder it last used or, when that is gone, in the desktop
        // folder, and refuses to open a file while its folder is missing.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory));
        // A timer answers the open dialog, which runs its own modal loop, with the file's path.
        using (Timer timer = new Timer { Interval = 300 })
        {
            timer.Tick += delegate
            {
                // The dialog is taken to be the form opened last; stopping the timer first keeps
                // the answer from firing twice.
                Form dialog = Application.OpenForms.Cast<Form>().Last();
                timer.Stop();
                // The file-name box is found as the first control whose exact type is `ComboBox`
                // with `DropDown` style, and the button by its text "Open".
                Controls(dialog).OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown).Text = file;
                Controls(dialog).OfType<Button>().First(b => b.Text == "Open").PerformClick();
            };
            timer.Start();
            // The call stays in the dialog's modal loop until the timer's click closes it.
            Call(edit, "openFileToolStripButton_Click");
        }
        // The file goes before the asserts, which check the text that was read and that `FileName`
        // holds the full path.
        File.Delete(file);
        Assert.Equal("loaded", Get<RichTextBox>(edit, "mainRichTextBox").Text.TrimEnd('\n'));
        Assert.Equal(file, edit.FileName);
    }

    [Fact]
    public void FieldsRefuseNonNumbers()
    {
        QuestionEditUserControl edit = Page.QuestionEditUserControl;
        // Time and value refuse "x", answer refuses "-1" and accepts "2", and font size refuses
        // "1".
        Assert.False(Call(edit, "timeToolStripTextBox_Validating", "x"));
        Assert.False(Call(edit, "valueToolStripTextBox_Validating", "x"));
        Assert.False(Call(edit, "answerToolStripTextBox_Validating", "-1"));
        Assert.False(Call(edit, "sizeFontToolStripComboBox_Validating", "1"));
        Assert.True(Call(edit, "answerToolStripTextBox_Validating", "2"));
        QuestionManagerUserControl manager = Page.QuestionManagerUserControl;
        // With one question, the number box accepts only "1": "x" is no number and "2" is past the
        // last question.
        Assert.False(Call(manager, "currentQuestionToolStripComboBox_Validating", "x"));
        Assert.False(Call(manager, "currentQuestionToolStripComboBox_Validating", "2"));
        Assert.True(Call(manager, "currentQuestionToolStripComboBox_Validating", "1"));
    }

    [Fact]
    public void SavedTestOpensWithTheSameQuestionsAndExportsHtml()
    {
        string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        Type("first", "10", "2", "3");
        AddQuestion();
        Type("second", "20", "4", "1");
        // `AddVariant` selects the new tab, so the next `Type` fills that variant's first
        // question.
        form.AddVariant();
        Type("other", "5", "5", "5");
        // `SaveTest` first stores each tab's shown question, so "second" and "other", never
        // switched away from, are written too.
        form.SaveTest(Path.Combine(dir, "t.tst"));
        form.ExportTest(dir);
        // Export names are variant and question indexes from zero: "0_1" is the first variant's
        // second question.
        Assert.Contains("second", File.ReadAllText(Path.Combine(dir, "0_1.html")));
        Assert.Contains("other", File.ReadAllText(Path.Combine(dir, "1_0.html")));

        form.NewTest();
        form.OpenTest(Path.Combine(dir, "t.tst"));
        Assert.Equal(2, form.TestProvider.VariantList.Count);
        // After loading, the last variant's tab is the selected one.
        Assert.Equal("other|5|5|5", Shown());
        Get<TabControl>(form, "variantTabControl").SelectedIndex = 0;
        Assert.Equal("first|10|2|3", Shown());
        Number("2");
        Assert.Equal("second|20|4|1", Shown());
        Directory.Delete(dir, true);
    }

    [Fact]
    public void OpeningAFileThatIsNoTestShowsTheErrorAndKeepsTheTest()
    {
        string file = Path.GetTempFileName();
        File.WriteAllText(file, "no test");
        Type("kept", "1", "2", "3");
        object test = form.TestProvider;
        int boxes = 0;
        // A timer answers the message box, which runs its own modal loop.
        using (Timer timer = new Timer { Interval = 50 })
        {
            timer.Tick += delegate
            {
                // Each open form other than the main window that has no result yet is counted and
                // closed with OK.
                foreach (Form box in Application.OpenForms.Cast<Form>().ToArray())
                    if (box != form && box.DialogResult == DialogResult.None) { boxes++; box.DialogResult = DialogResult.OK; }
            };
            timer.Start();
            // `OpenTest` catches the load failure and shows its message, so control returns here.
            form.OpenTest(file);
        }
        File.Delete(file);
        // Exactly one message box appeared, and the shown test and its typed values stayed as they
        // were.
        Assert.Equal(1, boxes);
        Assert.Same(test, form.TestProvider);
        Assert.Equal("kept|1|2|3", Shown());
    }
}

public class RuleTests
{
    [Fact]
    public void ValidateManagerRules()
    {
        // Integers may be negative, while numeric text refuses a minus sign and empty text, and
        // font size refuses "0" and accepts "2".
        Assert.True(ValidateManager.ValidateOnInteger("-3"));
        Assert.False(ValidateManager.ValidateOnNumeric("-3"));
        Assert.False(ValidateManager.ValidateOnNumeric(""));
        Assert.False(ValidateManager.ValidateOnFontSize("0"));
        Assert.True(ValidateManager.ValidateOnFontSize("2"));
    }

    [Fact]
    public void SafeConverterFallsBackOnBadText()
    {
        // Unparsable text, including empty text, gives the fallback; parsable text gives its own
        // value.
        Assert.Equal(7, SafeConverter.ToInt("x", 7));
        Assert.Equal(12, SafeConverter.ToInt("12", 7));
        Assert.Equal(1.5f, SafeConverter.ToFloat("", 1.5f));
    }
}
