Imports RTF2HTMLVB

Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets a fresh form.
    ''' </summary>
    Private ReadOnly f As New Form1
    ''' <summary>
    ''' GetTempPath ends in a separator, which is why file names are joined to it with plain
    ''' concatenation.
    ''' </summary>
    Private ReadOnly temp As String = Path.GetTempPath

    Public Sub New()
        ' Under the test runner Application.StartupPath is the runner's folder, so Form1_Load
        ' finds no ReadMe.rtf there; Starts covers that path through the real exe.
        AddHandler Application.ThreadException, AddressOf Ignore
        ' The handler catches the load error raised through the message loop while Show runs, and
        ' is removed right after.
        f.Show()
        RemoveHandler Application.ThreadException, AddressOf Ignore
        f.rtf1.Text = "one two"
        ' The pages of an earlier run must not stand in for the ones a test expects.
        File.Delete(temp & "HTMLDemo.html")
        File.Delete(temp & "HTMLDemo.txt")
    End Sub

    Private Sub Ignore(sender As Object, e As Threading.ThreadExceptionEventArgs)
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11" (name As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11" (d As IntPtr) As IntPtr
    Private Declare Ansi Function XInternAtom Lib "libX11" (d As IntPtr, name As String, only As Boolean) As IntPtr
    Private Declare Function XChangeProperty Lib "libX11" (d As IntPtr, w As IntPtr, prop As IntPtr, type As IntPtr, format As Integer, mode As Integer, ByRef data As IntPtr, n As Integer) As Integer
    Private Declare Function XCloseDisplay Lib "libX11" (d As IntPtr) As Integer

    ' SendKeys types into the window named active on the root window, which a window manager
    ' sets; bare Xvfb has none, so the test names the form itself.
    Private Shared Sub MakeActive(form As Form)
        ' A zero name makes Xlib use the DISPLAY variable, which is the Xvfb server the form runs
        ' on.
        Dim d As IntPtr = XOpenDisplay(IntPtr.Zero)
        XChangeProperty(d, XDefaultRootWindow(d), XInternAtom(d, "_NET_ACTIVE_WINDOW", False), New IntPtr(33), 32, 0, form.Handle, 1)
        ' Closing the display also flushes the property change to the server before the keys are
        ' sent.
        XCloseDisplay(d)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Close()
    End Sub

    Private Function Tool(name As String) As ToolStripButton
        Return CType(CType(f.Controls("toolStrip1"), ToolStrip).Items(name), ToolStripButton)
    End Function

    <Fact>
    Public Sub Starts()
        ' The app passes if it is still running after five seconds. A startup failure ends it
        ' early, and its output becomes the assert message.
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", "RTF2HTMLVB.exe") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim exited As Boolean = p.WaitForExit(5000)
        If Not exited Then p.Kill()
        Assert.False(exited, p.StandardOutput.ReadToEnd)
    End Sub

    <Fact>
    Public Sub StyleButtonsChangeSelection()
        ' "one" gets all three styles and centring, while "two" at offset 4 is expected to stay
        ' regular.
        f.rtf1.Select(0, 3)
        Tool("boldToolStripButton").PerformClick()
        Tool("italicToolStripButton").PerformClick()
        Tool("underlineToolStripButton").PerformClick()
        Tool("alignCenterToolStripButton").PerformClick()
        f.rtf1.Select(0, 3)
        Assert.Equal(FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline, f.rtf1.SelectionFont.Style)
        Assert.Equal(HorizontalAlignment.Center, f.rtf1.SelectionAlignment)
        f.rtf1.Select(4, 3)
        Assert.Equal(FontStyle.Regular, f.rtf1.SelectionFont.Style)
    End Sub

    <Fact>
    Public Sub StyleButtonsLeaveTheCaretFree()
        ' Like ReadMe.rtf, the text ends in a paragraph mark, so its last line is empty.
        f.rtf1.Rtf = "{\rtf1 one two\par}"
        ' Keys go through the message loop, which hands an exception to Application.ThreadException.
        Dim thrown As Exception = Nothing
        Dim record As Threading.ThreadExceptionEventHandler = Sub(s, e) thrown = e.Exception
        AddHandler Application.ThreadException, record
        ' SendKeys types into the active window, so the form is named active before any key is
        ' sent.
        MakeActive(f)
        f.rtf1.Focus()
        f.rtf1.Select(0, 3)
        Tool("boldToolStripButton").PerformClick()
        ' Ctrl+End puts the caret on the empty last line with nothing selected.
        SendKeys.Send("^{END}")
        Application.DoEvents()
        ' With nothing selected only the caret's font changes.
        Tool("boldToolStripButton").PerformClick()
        f.rtf1.Select(4, 3)
        Tool("italicToolStripButton").PerformClick()
        SendKeys.Send("^{END}")
        Application.DoEvents()
        RemoveHandler Application.ThreadException, record
        Assert.Null(thrown)
        ' The text is unchanged, apart from the trailing line feed from \par.
        Assert.Equal("one two" & vbLf, f.rtf1.Text)
        f.rtf1.Select(0, 3)
        Assert.Equal(FontStyle.Bold, f.rtf1.SelectionFont.Style)
        f.rtf1.Select(4, 3)
        Assert.Equal(FontStyle.Italic, f.rtf1.SelectionFont.Style)
    End Sub

    <Fact>
    Public Sub StyleButtonsOnASelectionAcrossALineBreak()
        f.rtf1.Rtf = "{\rtf1 one two three\par four five\par}"
        ' Offset 8 with length 10 covers "three", the line feed at 13 and "four". Each triple
        ' gives start, length and 1 for bold: "one two " and " five" stay plain.
        f.rtf1.Select(8, 10)
        Tool("boldToolStripButton").PerformClick()
        Assert.Equal("one two three" & vbLf & "four five" & vbLf, f.rtf1.Text)
        For Each w As Integer() In {({0, 8, 0}), ({8, 5, 1}), ({14, 4, 1}), ({18, 5, 0})}
            f.rtf1.Select(w(0), w(1))
            Assert.Equal(w(2) = 1, f.rtf1.SelectionFont.Bold)
        Next
    End Sub

    <Fact>
    Public Sub StyleButtonsOnASelectionThatMixesSizes()
        ' \fs counts half-points, so fs24 gives 12 pt and fs40 gives 20 pt. The selection of 13
        ' characters spans "one two three" across all three runs.
        f.rtf1.Rtf = "{\rtf1\ansi\deff0{\fonttbl{\f0\fswiss Arial;}}\f0\fs24 one \fs40 two\fs24  three\par four five\par}"
        f.rtf1.Select(0, 13)
        Tool("boldToolStripButton").PerformClick()
        ' Each run must turn bold while keeping its own size: "one " 12, "two" 20, " three" 12.
        ' "four" at 14 stays regular.
        For Each w As Integer() In {({0, 4, 12}), ({4, 3, 20}), ({7, 6, 12})}
            f.rtf1.Select(w(0), w(1))
            Assert.Equal(FontStyle.Bold, f.rtf1.SelectionFont.Style)
            Assert.Equal(CSng(w(2)), f.rtf1.SelectionFont.SizeInPoints)
        Next
        f.rtf1.Select(14, 4)
        Assert.Equal(FontStyle.Regular, f.rtf1.SelectionFont.Style)
    End Sub

    <Fact>
    Public Sub CombosSetFontAndSize()
        f.rtf1.Select(4, 3)
        ' The size combo holds integers, so SelectedItem is set with a number and not a string.
        f.cmbsize.SelectedItem = 20
        f.cmbfont.SelectedIndex = f.cmbfont.Items.Count - 1
        Assert.Equal(20.0F, f.rtf1.SelectionFont.SizeInPoints)
        Assert.Equal(CStr(f.cmbfont.SelectedItem), f.rtf1.SelectionFont.Name)
        ' On bold text and mixed sizes, a family keeps each run's size and style, and a size keeps
        ' each run's style.
        f.rtf1.Rtf = "{\rtf1\ansi\deff0{\fonttbl{\f0\fswiss Arial;}}\f0\fs24\b one\b0  \fs40 two\par}"
        f.rtf1.Select(0, 7)
        f.cmbfont.SelectedIndex = 0
        Dim family As String = CStr(f.cmbfont.Items(0))
        ' Each row holds offset, expected style, size and family for a three-letter run.
        For Each w As Object() In {({0, FontStyle.Bold, 12.0F, family}), ({4, FontStyle.Regular, 20.0F, family})}
            f.rtf1.Select(CInt(w(0)), 3)
            Assert.Equal(w.Skip(1), {f.rtf1.SelectionFont.Style, f.rtf1.SelectionFont.SizeInPoints, f.rtf1.SelectionFont.Name})
        Next
        f.rtf1.Select(0, 7)
        ' Setting size 30 over the bold and regular runs must keep "one" bold.
        f.cmbsize.SelectedItem = 30
        f.rtf1.Select(0, 3)
        Assert.Equal({FontStyle.Bold, 30.0F}, {f.rtf1.SelectionFont.Style, f.rtf1.SelectionFont.SizeInPoints})
    End Sub

    <Fact>
    Public Sub MixedSelectionClearsToolbar()
        f.rtf1.Select(0, 3)
        ' Making "one" 30 pt, while the rest keeps its size, creates a selection of mixed sizes.
        f.cmbsize.SelectedItem = 30
        f.rtf1.Select(0, 7)
        ' Focus leaves and returns to the editor before the combos are read. A mixed selection has
        ' no single SelectionFont, and both combos must then show no choice.
        f.cmbsize.Focus()
        f.rtf1.Focus()
        Assert.Null(f.rtf1.SelectionFont)
        Assert.Equal(-1, f.cmbsize.SelectedIndex)
        Assert.Equal(-1, f.cmbfont.SelectedIndex)
    End Sub

    <Fact>
    Public Sub CutCopyAndPaste()
        MakeActive(f)
        f.rtf1.Focus()
        f.rtf1.Select(0, 4)
        ' Cutting "one " leaves "two"; pasting at offset 3 gives "twoone ". Copying "two" and
        ' pasting at 7 then gives "twoone two".
        Press("cutToolStripButton")
        f.rtf1.Select(3, 0)
        Press("pasteToolStripButton")
        Assert.StartsWith("twoone ", f.rtf1.Text)
        f.rtf1.Select(0, 3)
        Press("copyToolStripButton")
        f.rtf1.Select(7, 0)
        Press("pasteToolStripButton")
        Assert.StartsWith("twoone two", f.rtf1.Text)
    End Sub

    ' The toolbar buttons send keys, which arrive through the message loop (Mono's paste adds a
    ' line end, hence StartsWith).
    Private Sub Press(name As String)
        Tool(name).PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Function Controls(parent As Control) As IEnumerable(Of Control)
        ' The list is flattened depth-first, each control before its children, so controls nested
        ' in panels of the dialog are found.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    <Fact>
    Public Sub LoadFileReadsATextFileAsPlainText()
        ' A GUID name keeps this file apart from other runs in the shared temp folder.
        Dim file As String = temp & Guid.NewGuid.ToString("N") & ".txt"
        IO.File.WriteAllText(file, "one" & vbLf & "two")
        ' A timer answers the open dialog, which runs its own modal loop, with the file's path.
        Using timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       timer.Stop()
                                       Dim dialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                       ' The file name box is the one control whose type is
                                       ' exactly ComboBox and whose style is DropDown, which
                                       ' excludes the derived and drop-down-list combos.
                                       Controls(dialog).OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                       Controls(dialog).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                                   End Sub
            timer.Start()
            ' The click blocks in the open dialog until the timer fills in the path and presses
            ' Open.
            f.cmdload.PerformClick()
        End Using
        IO.File.Delete(file)
        ' Only trailing line feeds are trimmed, so the inner line break must survive as plain
        ' text.
        Assert.Equal("one" & vbLf & "two", f.rtf1.Text.TrimEnd(CChar(vbLf)))
    End Sub

    <Fact>
    Public Sub ViewHtmlCode()
        ' The angle brackets check that the title is escaped in the generated head.
        f.txtTitle.Text = "T<1>"
        f.chkXHTML.Checked = True
        f.cmdHTML.PerformClick()
        Assert.Contains("<title>T&lt;1&gt;</title>", f.rtf2.Text)
        Assert.Contains("xhtml", f.rtf2.Text)
        Assert.True(f.rtf2.Visible)
        Assert.False(f.rtf1.Visible)
    End Sub

    <Fact>
    Public Sub ViewHtmlWritesPage()
        ' The page is written to HTMLDemo.html in the temp folder. The constructor deleted that
        ' file, so only this run's output can match.
        f.cmdview.PerformClick()
        Assert.Contains("one two", File.ReadAllText(temp & "HTMLDemo.html"))
        Assert.True(f.web1.Visible)
    End Sub

    <Fact>
    Public Sub PlainToHtmlWritesPage()
        ' The "<" must come out escaped in the plain-text page.
        f.rtf1.Text = "a<b"
        f.cmdPlain.PerformClick()
        Assert.Contains("a&lt;b", File.ReadAllText(temp & "HTMLDemo.html"))
    End Sub

    <Fact>
    Public Sub RtfToPlainWritesText()
        ' "one two" comes from the constructor, and Trim drops the line ends the conversion may
        ' add.
        f.cmdRTFPlain.PerformClick()
        Assert.Equal("one two", File.ReadAllText(temp & "HTMLDemo.txt").Trim())
    End Sub
End Class
