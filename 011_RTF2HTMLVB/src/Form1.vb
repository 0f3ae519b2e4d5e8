' Edits rich text in rtf1 and turns it into HTML or plain text with the RTF2HTMLv8 converter,
' showing the result either as source in rtf2 or rendered in web1. The form has three views: the
' editor, the generated source and the browser. Each view handler shows one of rtf1, rtf2 or web1
' and hides the other two. It gives the button of the view it shows the &HE0E0E0 back colour, and
' it enables the toolbar and combos only for the editor. Caret moves run UpdateTextInfo, which
' copies the caret's font into the toolbar and combos while changeFont is False. The combos and
' style buttons call ChangeControlFont, which restyles the selection run by run.
Imports EasyByte

Public Class Form1
    ''' <summary>
    ''' Last family and size, as picked in the combos or read at the caret.
    ''' </summary>
    Dim lastFontFamily As String = "Times New Roman"
    Dim lastFontSize As Single = 10
    ''' <summary>
    ''' False only while UpdateTextInfo writes into the combos and buttons; the font handlers test
    ''' it so that echoing the caret's font back into the controls does not restyle the text.
    ''' </summary>
    Dim changeFont As Boolean = True
    ''' <summary>
    ''' Only an empty selection updates the controls; with text selected they keep their last state.
    ''' When SelectionFont is Nothing, every style and alignment button is cleared and both combos
    ''' show nothing.
    ''' </summary>
    Private Sub UpdateTextInfo()
        ' Must come before the combo assignments below: setting SelectedItem raises
        ' SelectedIndexChanged, which would otherwise call ChangeControlFont with the font just
        ' read.
        changeFont = False
        ' Mono keeps the length of the last Select(start, length) after the caret has moved, and
        ' SelectionFont then reads one character on: past an empty last line it throws. Setting 0
        ' on an empty selection forgets that length.
        If rtf1.SelectionLength = 0 Then rtf1.SelectionLength = 0
        If Not rtf1.SelectionFont Is Nothing Then
            If rtf1.SelectedText = "" Then
                boldToolStripButton.Checked = rtf1.SelectionFont.Bold
                italicToolStripButton.Checked = rtf1.SelectionFont.Italic
                underlineToolStripButton.Checked = rtf1.SelectionFont.Underline
                ' For Left, Center or Right exactly one alignment button ends checked, so the
                ' three act as a group; any other alignment value unchecks all three.
                Select Case rtf1.SelectionAlignment
                    Case HorizontalAlignment.Left
                        alignLeftToolStripButton.Checked = True
                        alignCenterToolStripButton.Checked = False
                        alignRightToolStripButton.Checked = False
                    Case HorizontalAlignment.Center
                        alignLeftToolStripButton.Checked = False
                        alignCenterToolStripButton.Checked = True
                        alignRightToolStripButton.Checked = False
                    Case HorizontalAlignment.Right
                        alignLeftToolStripButton.Checked = False
                        alignCenterToolStripButton.Checked = False
                        alignRightToolStripButton.Checked = True
                    Case Else
                        alignLeftToolStripButton.Checked = False
                        alignCenterToolStripButton.Checked = False
                        alignRightToolStripButton.Checked = False
                End Select
                bulletsToolStripButton.Checked = rtf1.SelectionBullet
                lastFontFamily = rtf1.SelectionFont.Name
                lastFontSize = rtf1.SelectionFont.SizeInPoints
                cmbfont.SelectedItem = lastFontFamily
                ' The size items are boxed Integers, so the size is rounded to match one, and
                ' Convert.ToInt32 rounds halves to even: 10.5 points selects 10 and 11.5 selects
                ' 12.
                cmbsize.SelectedItem = Convert.ToInt32(lastFontSize)
            End If
        Else
            boldToolStripButton.Checked = False
            italicToolStripButton.Checked = False
            underlineToolStripButton.Checked = False
            alignLeftToolStripButton.Checked = False
            alignCenterToolStripButton.Checked = False
            alignRightToolStripButton.Checked = False
            cmbfont.SelectedIndex = -1
            cmbsize.SelectedIndex = -1
        End If
        ' Restored last, so the handlers react again to the user's own picks.
        changeFont = True
    End Sub 'UpdateTextInfo

    ''' <summary>
    ''' Applies or removes one style bit run by run, and sets the family or the size where one is
    ''' given, so a selection that mixes fonts, sizes and styles keeps each character's own otherwise.
    ''' </summary>
    Private Sub ChangeControlFont(ByVal style As FontStyle, ByVal [add] As Boolean, Optional ByVal family As String = Nothing, Optional ByVal size As Single = 0)
        ' Styles rtf1's own characters in place: Mono's SelectedRtf setter throws on a selection
        ' that ends the text's last line or crosses a line break, and reorders the text.
        Dim i As Integer
        ' Mono's SelectionLength counts each line break twice, so the length is taken from the
        ' selected text.
        Dim selected As String = rtf1.SelectedText
        Dim sLen As Integer = selected.Length
        ' Selection is saved first because selecting each run below moves it.
        Dim sStart As Integer = rtf1.SelectionStart
        i = 0
        ' Worked example: for "ab" & vbLf & "cd" where a and b share a font and c differs from d,
        ' the first run is a and b (it stops at the line feed). The line feed is stepped over with
        ' runLen 1, then c and d each form a run of one, so three SelectionFont writes are made.
        While i < sLen
            ' A run is the characters of one line that share a font, so each run stays whole. Line
            ' breaks are left out: Mono styles one character too many when a selection crosses one.
            Dim runLen As Integer = 1
            If selected(i) <> vbLf Then
                rtf1.Select(sStart + i, 1)
                Dim currFont As Font = rtf1.SelectionFont
                Do While i + runLen < sLen AndAlso selected(i + runLen) <> vbLf
                    rtf1.Select(sStart + i + runLen, 1)
                    ' Font.Equals compares the whole font, so a change of family, size or style
                    ' ends the run; each probe is a one-character Select, so a run of n characters
                    ' costs n selections.
                    If Not currFont.Equals(rtf1.SelectionFont) Then Exit Do
                    runLen += 1
                Loop
                ' The new style is built from the run's first font, which by the loop above is the
                ' font of every character in the run.
                Dim newFontStyle As FontStyle = currFont.Style
                If [add] Then
                    newFontStyle = newFontStyle Or style
                Else
                    newFontStyle = newFontStyle And Not style
                End If
                rtf1.Select(sStart + i, runLen)
                ' If(family, ...) falls back to the run's own family when none was given, and only
                ' a size above zero replaces the run's size; the style is always the one computed
                ' above.
                rtf1.SelectionFont = New Font(If(family, currFont.FontFamily.Name), If(size > 0, size, currFont.Size), newFontStyle)
            End If
            ' For a line feed runLen stays 1, so the loop steps over it without touching its font.
            i += runLen
        End While
        ' sLen is zero only when nothing was selected, in which case the loop above did not run.
        If sLen = 0 Then
            ' With no selection, the caret's font changes, for the text typed next.
            Dim caretFont As Font = rtf1.SelectionFont
            rtf1.SelectionFont = New Font(If(family, caretFont.FontFamily.Name), If(size > 0, size, caretFont.Size), If([add], caretFont.Style Or style, caretFont.Style And Not style))
        Else
            ' Reselects the saved range, because the run selections left only the last run
            ' selected.
            rtf1.Select(sStart, sLen)
        End If
        ' Returns focus to the editor from the combo or toolbar button that raised the change.
        rtf1.Focus()
    End Sub 'ChangeControlFont

    ''' <summary>
    ''' Changes only rtf1's background; cmdHTML, cmdPlain, cmdRTFPlain and HTML saving pass it to
    ''' the converter, while cmdview uses white instead.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        If dlgRTFDialogsColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            rtf1.BackColor = dlgRTFDialogsColor.Color
        End If
    End Sub

    ''' <summary>
    ''' Converts rtf1's RTF to HTML and shows the markup itself as text in rtf2, without the
    ''' browser; images are set to be converted to png in the temp folder under the base name image.
    ''' </summary>
    Private Sub cmdHTML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHTML.Click
        Cursor.Current = Cursors.WaitCursor
        Dim HTML As New RTF2HTMLv8
        With HTML
            ' The colour is passed as the decimal OLE value: ColorTranslator.ToOle puts red in the
            ' low byte, so a pure red background (255, 0, 0) is sent as "255" and pure blue as
            ' "16711680".
            .HTML_Colour = ColorTranslator.ToOle(rtf1.BackColor).ToString
            .HTML_Title = txtTitle.Text
            .RTF_Text = rtf1.Rtf
            .CleanRTF = "yes"
            ' The two check boxes map to the converter's "yes"/"no" string options; cmdsave and
            ' cmdview repeat the same mapping.
            If chkCleanHTML.Checked = True Then
                .CleanHTML = "yes"
            Else
                .CleanHTML = "no"
            End If
            If chkXHTML.Checked = True Then
                .XHTMLOutput = "yes"
            Else
                .XHTMLOutput = "no"
            End If
            .Generator = "My Own RTF-2-HTML Convertor"
            .ConvertImages = "yes"
            .ImageFolder = System.IO.Path.GetTempPath
            .ImageFormat = "png"
            .ImageName = "image"
            .LicenseKey = "DEMO"
            rtf2.Text = .ConvertRTF()
        End With 'HTML

        ' The editing controls are disabled here because rtf2 shows generated markup, not the
        ' editor.
        cmdrtf.BackColor = SystemColors.ButtonFace
        cmdHTML.BackColor = ColorTranslator.FromOle(&HE0E0E0)
        cmdview.BackColor = SystemColors.ButtonFace
        cmdPlain.BackColor = SystemColors.ButtonFace
        cmdRTFPlain.BackColor = SystemColors.ButtonFace
        rtf2.Visible = True
        rtf1.Visible = False
        web1.Visible = False
        toolStrip1.Enabled = False
        cmbfont.Enabled = False
        cmbsize.Enabled = False
        cmdBack.Enabled = False
        Cursor.Current = Cursors.Default
        HTML = Nothing
    End Sub 'cmdHTML_Click

    ''' <summary>
    ''' Switches back to the editor before asking for a file, so the loaded text is visible; the
    ''' save dialog is given the same filter and folder.
    ''' </summary>
    Private Sub cmdload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdload.Click
        cmdrtf.BackColor = ColorTranslator.FromOle(&HE0E0E0)
        cmdHTML.BackColor = SystemColors.ButtonFace
        cmdview.BackColor = SystemColors.ButtonFace
        rtf1.Visible = True
        rtf2.Visible = False
        web1.Visible = False
        toolStrip1.Enabled = True
        cmbfont.Enabled = True
        cmbsize.Enabled = True
        cmdBack.Enabled = True
        dlgRTFDialogsOpen.Filter = "RTF Files (*.rtf)|*.rtf|Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
        dlgRTFDialogsSave.Filter = "RTF Files (*.rtf)|*.rtf|Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
        dlgRTFDialogsOpen.FilterIndex = 0
        dlgRTFDialogsSave.FilterIndex = 0
        dlgRTFDialogsOpen.Title = "Open File"
        dlgRTFDialogsSave.Title = "Open File"
        dlgRTFDialogsOpen.InitialDirectory = Application.StartupPath
        dlgRTFDialogsSave.InitialDirectory = Application.StartupPath
        dlgRTFDialogsOpen.ShowReadOnly = False
        If dlgRTFDialogsOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            dlgRTFDialogsSave.FileName = dlgRTFDialogsOpen.FileName
            'read in rich text file
            Try
                ' As on saving, the name's ending picks the format: LoadFile(String) expects RTF, so
                ' any other file is read as plain text.
                If dlgRTFDialogsOpen.FileName.ToUpper.EndsWith("RTF") Then
                    rtf1.LoadFile(dlgRTFDialogsOpen.FileName)
                Else
                    rtf1.LoadFile(dlgRTFDialogsOpen.FileName, RichTextBoxStreamType.PlainText)
                End If
            Catch myError As Exception
                ' Any exception from reading or parsing the file is shown in a message box instead
                ' of ending the program.
                MessageBox.Show(myError.Message, "An Error has occurred", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub 'cmdload_Click

    ''' <summary>
    ''' Sends only rtf1.Text, the characters without formatting, through ConvertPlainHTML, so fonts,
    ''' colours and images in the editor do not reach the page.
    ''' </summary>
    Private Sub cmdPlain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlain.Click
        Cursor.Current = Cursors.WaitCursor
        Dim HTML As New RTF2HTMLv8
        With HTML
            .HTML_Colour = ColorTranslator.ToOle(rtf1.BackColor).ToString
            .HTML_Title = txtTitle.Text
            .Plain_Text = rtf1.Text
            .Generator = "My Own RTF-2-HTML Convertor"
            .CleanRTF = "yes"
            .Links = "yes"
            .DoDebug = "no"
            .ConvertImages = "no"
            .ImageFolder = System.IO.Path.GetTempPath
            .ImageFormat = "png"
            .LicenseKey = "DEMO"
            rtf2.Text = .ConvertPlainHTML()
        End With 'HTML
        ' rtf2 serves as a buffer: saving it as PlainText writes the markup unchanged, and the
        ' browser then loads that file. cmdview reuses the same HTMLDemo.html in the temp folder,
        ' so each run overwrites it.
        rtf2.SaveFile(IO.Path.GetTempPath & "HTMLDemo.html", RichTextBoxStreamType.PlainText)
        web1.Navigate(New Uri(IO.Path.GetTempPath & "HTMLDemo.html"))
        cmdrtf.BackColor = SystemColors.ButtonFace
        cmdHTML.BackColor = SystemColors.ButtonFace
        cmdview.BackColor = SystemColors.ButtonFace
        cmdPlain.BackColor = ColorTranslator.FromOle(&HE0E0E0)
        cmdRTFPlain.BackColor = SystemColors.ButtonFace
        rtf2.Visible = False
        rtf1.Visible = False
        web1.Visible = True
        toolStrip1.Enabled = False
        cmbfont.Enabled = False
        cmbsize.Enabled = False
        cmdBack.Enabled = False
        Cursor.Current = Cursors.Default
        HTML = Nothing
    End Sub 'cmdPlain_Click

    ''' <summary>
    ''' Shows the editor again and re-enables the formatting controls; the other views only read
    ''' rtf1, so its content is as it was left.
    ''' </summary>
    Private Sub cmdrtf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdrtf.Click
        cmdrtf.BackColor = ColorTranslator.FromOle(&HE0E0E0)
        cmdHTML.BackColor = SystemColors.ButtonFace
        cmdview.BackColor = SystemColors.ButtonFace
        cmdPlain.BackColor = SystemColors.ButtonFace
        cmdRTFPlain.BackColor = SystemColors.ButtonFace
        rtf1.Visible = True
        rtf2.Visible = False
        web1.Visible = False
        toolStrip1.Enabled = True
        cmbfont.Enabled = True
        cmbsize.Enabled = True
        cmdBack.Enabled = True
    End Sub 'cmdrtf_Click

    ''' <summary>
    ''' Converts the RTF with ConvertRTFPlain and shows the result in the browser from a file named
    ''' with a .txt ending in the temp folder.
    ''' </summary>
    Private Sub cmdRTFPlain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRTFPlain.Click
        Cursor.Current = Cursors.WaitCursor
        Dim HTML As New RTF2HTMLv8
        With HTML
            .HTML_Colour = ColorTranslator.ToOle(rtf1.BackColor).ToString
            .HTML_Title = txtTitle.Text
            .RTF_Text = rtf1.Rtf
            .Generator = "My Own RTF-2-HTML Convertor"
            .CleanRTF = "yes"
            .Links = "yes"
            .DoDebug = "no"
            .ConvertImages = "no"
            .ImageFolder = System.IO.Path.GetTempPath
            .ImageFormat = "png"
            .LicenseKey = "DEMO"
            rtf2.Text = .ConvertRTFPlain()
        End With 'HTML
        rtf2.SaveFile(IO.Path.GetTempPath & "HTMLDemo.txt", RichTextBoxStreamType.PlainText)
        web1.Navigate(New Uri(IO.Path.GetTempPath & "HTMLDemo.txt"))
        cmdrtf.BackColor = SystemColors.ButtonFace
        cmdHTML.BackColor = SystemColors.ButtonFace
        cmdview.BackColor = SystemColors.ButtonFace
        cmdPlain.BackColor = SystemColors.ButtonFace
        cmdRTFPlain.BackColor = ColorTranslator.FromOle(&HE0E0E0)
        rtf2.Visible = False
        rtf1.Visible = False
        web1.Visible = True
        toolStrip1.Enabled = False
        cmbfont.Enabled = False
        cmbsize.Enabled = False
        cmdBack.Enabled = False
        Cursor.Current = Cursors.Default
        HTML = Nothing
    End Sub 'cmdRTFPlain_Click

    ''' <summary>
    ''' Switches to the editor, asks for a target name and picks the format from its ending; the
    ''' converter object is created first but is configured only in the HTML case.
    ''' </summary>
    Private Sub cmdsave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdsave.Click
        Dim HTML As New RTF2HTMLv8
        With HTML
            .LicenseKey = "DEMO"
            cmdrtf.BackColor = ColorTranslator.FromOle(&HE0E0E0)
            cmdHTML.BackColor = SystemColors.ButtonFace
            cmdview.BackColor = SystemColors.ButtonFace
            rtf1.Visible = True
            rtf2.Visible = False
            web1.Visible = False
            toolStrip1.Enabled = True
            cmbfont.Enabled = True
            cmbsize.Enabled = True
            cmdBack.Enabled = True
            'save files
            dlgRTFDialogsOpen.Filter = "RTF Files (*.rtf)|*.rtf|HTML Files (*.html)|*.html|Text Files (*.txt)|*.txt| All Files (*.*)|*.*"
            dlgRTFDialogsSave.Filter = "RTF Files (*.rtf)|*.rtf|HTML Files (*.html)|*.html|Text Files (*.txt)|*.txt| All Files (*.*)|*.*"
            dlgRTFDialogsOpen.FilterIndex = 0
            dlgRTFDialogsSave.FilterIndex = 0
            dlgRTFDialogsOpen.Title = "Save As"
            dlgRTFDialogsSave.Title = "Save As"
            dlgRTFDialogsOpen.FileName = ""
            dlgRTFDialogsSave.FileName = ""
            dlgRTFDialogsOpen.InitialDirectory = Application.StartupPath
            dlgRTFDialogsSave.InitialDirectory = Application.StartupPath
            dlgRTFDialogsOpen.ShowReadOnly = False
            dlgRTFDialogsSave.OverwritePrompt = True
            If dlgRTFDialogsSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
                dlgRTFDialogsOpen.FileName = dlgRTFDialogsSave.FileName
                ' Worked example: "Notes.rtf" and "NOTES.RTF" both pass the upper-cased test and
                ' are saved as RTF, and "page.html" is converted to HTML. "page.htm" ends in
                ' neither, so it gets rtf1's plain text.
                If dlgRTFDialogsOpen.FileName.ToUpper.EndsWith("RTF") Then
                    rtf1.SaveFile(dlgRTFDialogsOpen.FileName)
                ElseIf dlgRTFDialogsOpen.FileName.ToUpper.EndsWith("HTML") Then
                    .HTML_Colour = ColorTranslator.ToOle(rtf1.BackColor).ToString
                    .HTML_Title = txtTitle.Text
                    .Generator = "My Own RTF-2-HTML Convertor"
                    .Links = "yes"
                    .DoDebug = "no"
                    .ConvertImages = "yes"
                    .ImageFolder = System.IO.Path.GetTempPath
                    .ImageFormat = "png"
                    .ImageName = "image"
                    .CleanRTF = "yes"
                    If chkCleanHTML.Checked = True Then
                        .CleanHTML = "yes"
                    Else
                        .CleanHTML = "no"
                    End If
                    If chkXHTML.Checked = True Then
                        .XHTMLOutput = "yes"
                    Else
                        .XHTMLOutput = "no"
                    End If
                    .RTF_Text = rtf1.Rtf
                    ' The HTML goes through rtf2 as in the view handlers, so saving replaces
                    ' whatever rtf2 held before.
                    rtf2.Text = .ConvertRTF()
                    rtf2.SaveFile(dlgRTFDialogsOpen.FileName, RichTextBoxStreamType.PlainText)
                Else
                    ' Any other ending, .txt included, writes only the characters, so the
                    ' formatting is dropped.
                    rtf1.SaveFile(dlgRTFDialogsOpen.FileName, RichTextBoxStreamType.PlainText)
                End If
            End If
        End With 'HTML
        HTML = Nothing
    End Sub 'cmdsave_Click

    ''' <summary>
    ''' Builds the same HTML as cmdHTML but renders it in web1 through HTMLDemo.html in the temp
    ''' folder; the page colour is fixed to white rather than taken from rtf1's background.
    ''' </summary>
    Private Sub cmdview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdview.Click
        Cursor.Current = Cursors.WaitCursor
        Dim HTML As New RTF2HTMLv8
        With HTML
            .HTML_Title = txtTitle.Text
            .HTML_Colour = "white"
            .RTF_Text = rtf1.Rtf
            .Generator = "My Own RTF-2-HTML Convertor"
            .CleanRTF = "yes"
            If chkCleanHTML.Checked = True Then
                .CleanHTML = "yes"
            Else
                .CleanHTML = "no"
            End If
            If chkXHTML.Checked = True Then
                .XHTMLOutput = "yes"
            Else
                .XHTMLOutput = "no"
            End If
            .Links = "yes"
            .DoDebug = "no"
            .ConvertImages = "yes"
            .ImageFolder = System.IO.Path.GetTempPath
            .ImageFormat = "png"
            .ImageName = "image"
            .LicenseKey = "DEMO"
            rtf2.Text = .ConvertRTF()
        End With 'HTML
        HTML = Nothing
        rtf2.SaveFile(IO.Path.GetTempPath & "HTMLDemo.html", RichTextBoxStreamType.PlainText)
        web1.Navigate(New Uri(IO.Path.GetTempPath & "HTMLDemo.html"))
        cmdrtf.BackColor = SystemColors.ButtonFace
        cmdHTML.BackColor = SystemColors.ButtonFace
        cmdview.BackColor = ColorTranslator.FromOle(&HE0E0E0)
        cmdPlain.BackColor = SystemColors.ButtonFace
        cmdRTFPlain.BackColor = SystemColors.ButtonFace
        rtf2.Visible = False
        rtf1.Visible = False
        web1.Visible = True
        toolStrip1.Enabled = False
        cmbfont.Enabled = False
        cmbsize.Enabled = False
        cmdBack.Enabled = False
        Cursor.Current = Cursors.Default
    End Sub 'cmdview_Click

    ''' <summary>
    ''' Fills the font combo with every installed family name and the size combo with the Integers 6
    ''' to 150, which UpdateTextInfo later matches by value, then loads ReadMe.rtf from the program
    ''' folder into the editor view.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim families As FontFamily() = FontFamily.Families
        Dim i As Integer
        For i = 0 To FontFamily.Families.GetLength(0) - 1
            cmbfont.Items.Add(families(i).Name)
        Next i

        Dim j As Integer
        For j = 6 To 150
            cmbsize.Items.Add(j)
        Next j
        cmbsize.SelectedText = "12"
        Dim folder As String = Application.StartupPath
        ' StartupPath may or may not end with a separator, so one is added only when it is missing
        ' before the file name is appended.
        If Not folder.EndsWith(IO.Path.DirectorySeparatorChar) Then
            folder = folder & IO.Path.DirectorySeparatorChar
        End If
        rtf1.LoadFile(folder & "ReadMe.rtf")
        cmdrtf.BackColor = ColorTranslator.FromOle(&HE0E0E0)
        cmdHTML.BackColor = SystemColors.ButtonFace
        cmdview.BackColor = SystemColors.ButtonFace
        cmdPlain.BackColor = SystemColors.ButtonFace
        cmdRTFPlain.BackColor = SystemColors.ButtonFace
        rtf1.Visible = True
        rtf2.Visible = False
        web1.Visible = False
    End Sub 'Form1_Load

    ''' <summary>
    ''' Refreshes the toolbar when the editor gets focus, since the controls may still show a font
    ''' other than the one at the caret.
    ''' </summary>
    Private Sub rtf1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtf1.Enter
        UpdateTextInfo()
    End Sub 'rtf1_Enter

    ''' <summary>
    ''' Runs on every caret move or selection change, keeping the buttons and combos tied to the
    ''' text at the caret.
    ''' </summary>
    Private Sub rtf1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtf1.SelectionChanged
        UpdateTextInfo()
    End Sub 'rtf1_SelectionChanged

    ''' <summary>
    ''' Ignored while changeFont is False, so only a user's pick restyles the text.
    ''' </summary>
    Private Sub cmbfont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbfont.SelectedIndexChanged
        If changeFont Then
            lastFontFamily = Convert.ToString(cmbfont.SelectedItem)
            ' Only the family changes; each run keeps its own size and style.
            ChangeControlFont(FontStyle.Regular, True, lastFontFamily)
        End If
    End Sub 'cmbfont_SelectedIndexChanged

    Private Sub cmbsize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbsize.SelectedIndexChanged
        If changeFont Then
            ' UpdateTextInfo sets the index to -1 only while changeFont is False, so this parse is
            ' not reached from that reset.
            lastFontSize = Single.Parse(Convert.ToString(cmbsize.SelectedItem))
            ' Only the size changes; each run keeps its own family and style.
            ChangeControlFont(FontStyle.Regular, True, Nothing, lastFontSize)
        End If
    End Sub 'cmbsize_SelectedIndexChanged

    ''' <summary>
    ''' The button's Checked state decides whether the bold bit is added or removed; afterwards
    ''' Checked is read back from SelectionFont, so the button shows what the text now has, and it
    ''' is left as it is when SelectionFont is Nothing.
    ''' </summary>
    Private Sub boldToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles boldToolStripButton.Click
        If changeFont Then
            If boldToolStripButton.Checked Then
                ChangeControlFont(FontStyle.Bold, True)
            Else
                ChangeControlFont(FontStyle.Bold, False)
            End If
            If Not rtf1.SelectionFont Is Nothing Then boldToolStripButton.Checked = rtf1.SelectionFont.Bold
        End If
    End Sub 'boldToolStripButton_Click

    ''' <summary>
    ''' Same pattern as bold, for the italic bit.
    ''' </summary>
    Private Sub italicToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles italicToolStripButton.Click
        If changeFont Then
            If italicToolStripButton.Checked Then
                ChangeControlFont(FontStyle.Italic, True)
            Else
                ChangeControlFont(FontStyle.Italic, False)
            End If
            If Not rtf1.SelectionFont Is Nothing Then italicToolStripButton.Checked = rtf1.SelectionFont.Italic
        End If
    End Sub 'italicToolStripButton_Click

    ''' <summary>
    ''' Same pattern as bold, for the underline bit.
    ''' </summary>
    Private Sub underlineToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles underlineToolStripButton.Click
        If changeFont Then
            If underlineToolStripButton.Checked Then
                ChangeControlFont(FontStyle.Underline, True)
            Else
                ChangeControlFont(FontStyle.Underline, False)
            End If
            If Not rtf1.SelectionFont Is Nothing Then underlineToolStripButton.Checked = rtf1.SelectionFont.Underline
        End If
    End Sub 'underlineToolStripButton_Click

    ''' <summary>
    ''' The dialog opens on the selection's current colour, and the choice applies to the selection,
    ''' or with none selected to the text typed next.
    ''' </summary>
    Private Sub colourToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles colourToolStripButton.Click
        dlgRTFDialogsColor.Color = rtf1.SelectionColor
        If dlgRTFDialogsColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            rtf1.SelectionColor = dlgRTFDialogsColor.Color
        End If
    End Sub 'colourToolStripButton_Click

    ''' <summary>
    ''' With an empty selection, UpdateTextInfo then checks this button and clears the other two;
    ''' with text selected the buttons stay as they were.
    ''' </summary>
    Private Sub alignLeftToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles alignLeftToolStripButton.Click
        rtf1.SelectionAlignment = HorizontalAlignment.Left
        UpdateTextInfo()
    End Sub 'alignLeftToolStripButton_Click

    Private Sub alignCenterToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles alignCenterToolStripButton.Click
        rtf1.SelectionAlignment = HorizontalAlignment.Center
        UpdateTextInfo()
    End Sub 'alignCenterToolStripButton_Click

    Private Sub alignRightToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles alignRightToolStripButton.Click
        rtf1.SelectionAlignment = HorizontalAlignment.Right
        UpdateTextInfo()
    End Sub 'alignRightToolStripButton_Click

    ''' <summary>
    ''' Toggles from the current SelectionBullet rather than from the button's state, then refreshes
    ''' the button.
    ''' </summary>
    Private Sub bulletsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bulletsToolStripButton.Click
        If Not rtf1.SelectionBullet Then
            rtf1.SelectionBullet = True
        Else
            rtf1.SelectionBullet = False
        End If
        UpdateTextInfo()
    End Sub 'bulletsToolStripButton_Click

    Private Sub cutToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cutToolStripButton.Click
        ' Ctrl+X cuts, Ctrl+C copies and Ctrl+V pastes in the control that has
        ' focus.
        SendKeys.Send("^x")
        ' SendKeys.Send does not wait for the keys to be handled, unlike SendWait, so this refresh
        ' reads the text as it was before; a cut or paste that moves the caret raises
        ' SelectionChanged, which refreshes again.
        UpdateTextInfo()
    End Sub 'cutToolStripButton_Click

    Private Sub copyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles copyToolStripButton.Click
        SendKeys.Send("^c")
        UpdateTextInfo()
    End Sub 'copyToolStripButton_Click

    Private Sub pasteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pasteToolStripButton.Click
        SendKeys.Send("^v")
        UpdateTextInfo()
    End Sub 'pasteToolStripButton_Click
End Class
