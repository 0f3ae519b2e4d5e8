Imports Zalbevio.Transport

Public Class SendWizardTests
    Implements IDisposable

    ''' <summary>
    ''' Each run gets its own folder, named from a fixed prefix and a 32-digit GUID, so the fixture
    ''' files never mix with another run's files.
    ''' </summary>
    Private ReadOnly sFolder As String = Path.Combine(Path.GetTempPath, "h8t" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' The test class is built anew for each test, so every test starts with these three files: one
    ''' named file and two that only a "*.csv" pattern picks up.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(sFolder)
        File.WriteAllText(F("report.txt"), "report")
        File.WriteAllText(F("a.csv"), "a")
        File.WriteAllText(F("b.csv"), "b")
    End Sub

    ''' <summary>
    ''' The recursive delete also removes the "sub" and "log" folders that single tests add under
    ''' the fixture folder.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(sFolder, True)
    End Sub

    Private Function F(ByVal sName As String) As String
        Return Path.Combine(sFolder, sName)
    End Function

    ' Runs once on the UI thread while a modal loop is up, and hands it the last opened form.
    Private Shared Sub Answer(ByVal oAction As Action(Of Form))
        ' A WinForms timer ticks through the message loop, so the tick runs only once the modal
        ' loop of the dialog that follows is pumping, 300 ms later.
        Dim oTimer As New Timer With {.Interval = 300}
        AddHandler oTimer.Tick, Sub()
                                    ' Stopping first makes the action run once, even if it pumps
                                    ' messages itself.
                                    oTimer.Stop()
                                    oAction(Application.OpenForms(Application.OpenForms.Count - 1))
                                End Sub
        oTimer.Start()
    End Sub

    Private Function Config() As String
        ' The config lists one plain path and one wildcard, which gives three files in all. The To
        ' list mixes commas and semicolons and ends in a separator. TransferType and FileExists
        ' are given as list indexes.
        File.WriteAllText(F("send.xml"), "<SendConfig><SendFiles>" & _
            "<SendFile>" & F("report.txt") & "</SendFile><SendFile>" & F("*.csv") & "</SendFile></SendFiles>" & _
            "<EmailSettings Active=""True""><EmailToList>ann@x.org, bob@x.org;carl@x.org;</EmailToList>" & _
            "<EmailFrom>me@x.org</EmailFrom><EmailSubject>Files</EmailSubject>" & _
            "<EmailBody>{\rtf1\ansi Hello \b team\b0\par}</EmailBody><SMTPSettings Port=""25"" ThrottleRate=""500"" /></EmailSettings>" & _
            "<FTPSettings Active=""True"" ServerAddress=""host.local"" TargetDirectory=""/in"" TransferType=""1"" FileExists=""1"" MaxFileSize=""9"" FileLockTimeout=""7"" />" & _
            "</SendConfig>")
        Return F("send.xml")
    End Function

    Private Function Wizard() As frmSendWizard
        Dim oWizard As New frmSendWizard
        ' Every test that starts from Wizard relies on this load succeeding, so a parse failure
        ' stops the test here.
        Assert.True(oWizard.LoadConfig(Config()))
        Return oWizard
    End Function

    <Fact>
    Public Sub Entry_ShowsWizardOnConfigAndHandsBackMessageAndSession()
        Dim oSender As New Sender
        ' Answer must be set up before ShowWizard, because ShowWizard blocks in the form's modal
        ' loop until the timer sets DialogResult.
        Answer(Sub(oForm) oForm.DialogResult = DialogResult.OK)
        Assert.True(oSender.ShowWizard(Config()))
        With oSender.EmailMessage
            ' Exactly three addresses are expected back, so the empty entry after the trailing
            ' semicolon is dropped.
            Assert.Equal({"ann@x.org", "bob@x.org", "carl@x.org"}, .ToList.Cast(Of String))
            Assert.Equal("Files", .Message.Subject)
            Assert.Contains("Hello <b>team</b>", .Message.Body)
            Assert.Equal({"a.csv", "b.csv", "report.txt"}, .Message.Attachments.Select(Function(a) a.Name).OrderBy(Function(s) s))
        End With
        With oSender.FTPSession
            Assert.Equal("host.local", .ServerAddress)
            Assert.Equal("/in", .TargetDirectory)
            ' Index 1 in the config is expected to map to ASCII here and, on the next line, to
            ' DoNotUpload.
            Assert.Equal(FTPSession.TransType.ASCII, .TransferType)
            Assert.Equal(FTPSession.FileExistsAct.DoNotUpload, .FileExistsAction)
            Assert.Equal(0.0, .MaxFileSize)
            Assert.Equal(7S, .FileLockTimeOut)
            ' The one plain path plus the two files matched by "*.csv" give three files.
            Assert.Equal(3, .SendFiles.Count)
        End With
    End Sub

    <Fact>
    Public Sub Entry_EmailPageShownBeforeOK_KeepsTheBodyFormatting()
        ' "now" is inserted in italic after the bold "team", so the body carries two kinds of
        ' formatting that must both survive.
        File.WriteAllText(F("send.xml"), File.ReadAllText(Config).Replace("\b0", "\b0  \i now\i0"))
        Dim oSender As New Sender
        Answer(Sub(oForm)
                   Dim oWizard As frmSendWizard = DirectCast(oForm, frmSendWizard)
                   ' Tab 1 is switched to and pumped so the e-mail page with the rich text editor
                   ' has been shown before OK is set.
                   oWizard.tabWizard.SelectedIndex = 1
                   Application.DoEvents()
                   ' A nested Answer clicks Save on the dialog that the SaveConfig call below
                   ' opens.
                   Answer(Sub(oDialog) oDialog.Controls.OfType(Of Button).First(Function(b) b.Text.Contains("Save")).PerformClick())
                   oWizard.SaveConfig(F("shown.xml"))
                   oWizard.DialogResult = DialogResult.OK
               End Sub)
        Assert.True(oSender.ShowWizard(F("send.xml")))
        ' The optional spaces accept the converter either keeping or moving the blank between
        ' runs.
        Assert.Matches("<b>team ?</b> ?<i>now</i>", oSender.EmailMessage.Message.Body)
        Assert.Matches("\\b team.*\\i now", File.ReadAllText(F("shown.xml")))
    End Sub

    <Fact>
    Public Sub Cancel_HandsBackNothing()
        Dim oSender As New Sender
        Answer(Sub(oForm) oForm.DialogResult = DialogResult.Cancel)
        Assert.False(oSender.ShowWizard())
        Assert.Null(oSender.EmailMessage)
    End Sub

    ''' <summary>
    ''' Values gathers the same controls from two wizards in a fixed order, so one array comparison
    ''' covers the whole round trip.
    ''' </summary>
    Private Shared Function Values(ByVal w As frmSendWizard) As Object()
        Return {w.txtZipPassword.Text, w.txtPassword.Text, w.txtFTPPassword.Text, w.txtTo.Text, w.txtFrom.Text, w.txtSubject.Text, _
                w.txtServerAddress.Text, w.txtTargetDirectory.Text, w.txtZipFileName.Text, w.chkZipAttachment.Checked, _
                w.rdoSingleZipFile.Checked, w.chkMaxFileSize.Checked, w.IntegerInputPort.Value, w.IntegerInputThrottleRate.Value, _
                w.DoubleInputMaxFileSize.Value, w.DoubleInputFileLockTimeOut.Value, w.cbTransferType.SelectedIndex, w.cbFileExistsAction.SelectedIndex}
    End Function

    <Fact>
    Public Sub SaveConfig_StoresPasswordsEncrypted_AndLoadConfigReadsTheSameControls()
        Dim oWizard As frmSendWizard = Wizard()
        oWizard.txtZipPassword.Text = "zip secret"
        oWizard.txtPassword.Text = "smtp secret"
        oWizard.txtFTPPassword.Text = "ftp"
        oWizard.chkZipAttachment.Checked = True
        oWizard.rdoSingleZipFile.Checked = True
        oWizard.txtZipFileName.Text = "all.zip"
        oWizard.chkMaxFileSize.Checked = True
        Dim sSaved As String = F("saved.xml")
        ' SaveConfig opens a dialog and waits on it, so its Save button is clicked by the timer.
        Answer(Sub(oForm) oForm.Controls.OfType(Of Button).First(Function(b) b.Text.Contains("Save")).PerformClick())
        Assert.True(oWizard.SaveConfig(sSaved))
        Dim sXml As String = File.ReadAllText(sSaved)
        ' No password text may reach the file; the attribute checked next marks the passwords as
        ' stored encrypted.
        Assert.DoesNotContain("secret", sXml)
        Assert.Contains("EncryptedPassword=""True""", sXml)

        Dim oLoaded As New frmSendWizard
        Assert.True(oLoaded.LoadConfig(sSaved))
        Assert.Equal(Values(oWizard), Values(oLoaded))
        Assert.Equal("Hello team", oLoaded.RichTextEditor1.RichTextBox.Text.TrimEnd)
        ' The list holds the two config entries as written, the wildcard included, not the three
        ' files it matches.
        Assert.Equal(2, oLoaded.lvFiles.Items.Count)
    End Sub

    <Fact>
    Public Sub Zip_OneArchivePerFileWithPassword_OrOneArchiveForAll()
        Dim oWizard As frmSendWizard = Wizard()
        oWizard.chkZipAttachment.Checked = True
        oWizard.chkZipPassword.Checked = True
        oWizard.txtZipPassword.Text = "pw"
        Dim oMessage As EmailMessage = oWizard.GetEmailMessage()
        ' In per-file mode each archive is named after its file plus ".zip".
        Assert.Equal({"a.csv.zip", "b.csv.zip", "report.txt.zip"}, oMessage.Message.Attachments.Select(Function(a) a.Name).OrderBy(Function(s) s))
        ' Disposing the message lets go of its attachments before the archive is opened again.
        oMessage.Message.Dispose()
        Using oZip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(Path.Combine(oWizard.emailCacheFolder, "report.txt.zip"))
            Assert.True(oZip("report.txt").UsesEncryption)
        End Using

        oWizard.rdoSingleZipFile.Checked = True
        oWizard.chkZipPassword.Checked = False
        oWizard.txtZipFileName.Text = "all.zip"
        Dim oSession As FTPSession = oWizard.GetFTPSession()
        ' In single-archive mode the session sends only the archive named in txtZipFileName,
        ' placed in the cache folder.
        Assert.Equal({Path.Combine(oWizard.emailCacheFolder, "all.zip")}, oSession.SendFiles.Cast(Of String))
        Using oZip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(oSession.SendFiles(0))
            Assert.Equal({"a.csv", "b.csv", "report.txt"}, oZip.EntryFileNames.OrderBy(Function(s) s))
            Assert.False(oZip("a.csv").UsesEncryption)
        End Using

        ' A second report.txt from another folder gets its own archive instead of overwriting the first.
        Directory.CreateDirectory(F("sub"))
        File.WriteAllText(F("sub/report.txt"), "other")
        oWizard.lvFiles.Items.Add(F("sub/report.txt"))
        ' Per-file mode is needed again, because GetZipFileName only matters when each file gets
        ' its own archive.
        oWizard.radIndividualFiles.Checked = True
        Dim sTexts = oWizard.GetFTPSession().SendFiles.Cast(Of String).Where(Function(s) s.EndsWith("report.txt.zip")).Select(
            Function(s)
                Using oZip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(s), oText As New MemoryStream
                    oZip("report.txt").Extract(oText)
                    Return Text.Encoding.UTF8.GetString(oText.ToArray)
                End Using
            End Function)
        ' Both archives end in "report.txt.zip": one sits in the cache folder and the other in a
        ' GUID sub-folder of it. Their contents prove that neither overwrote the other.
        Assert.Equal({"other", "report"}, sTexts.OrderBy(Function(s) s))
        ' The cache folder lies outside the fixture folder, so Dispose would not remove it.
        Directory.Delete(oWizard.emailCacheFolder, True)
    End Sub

    Private Declare Ansi Function readlink Lib "libc" (ByVal sPath As String, ByVal aBuffer As Byte(), ByVal iSize As IntPtr) As IntPtr

    ' The files this process holds open, as Linux lists them under /proc.
    Private Shared Function OpenFiles() As String()
        Return Directory.GetFiles("/proc/self/fd").Select(
            Function(s)
                Dim aBuffer(4095) As Byte
                ' readlink returns the length of the target path, or -1 on failure; Math.Max turns
                ' the failure into an empty name instead of a negative count.
                Return Text.Encoding.UTF8.GetString(aBuffer, 0, Math.Max(0, readlink(s, aBuffer, New IntPtr(aBuffer.Length)).ToInt32))
            End Function).ToArray
    End Function

    <Fact>
    Public Sub ErrorPaths_BadSender_NoFTPServer_AndNonXMLConfig()
        Dim oWizard As frmSendWizard = Wizard()
        ' An unparsable sender makes GetEmailMessage return Nothing instead of throwing.
        oWizard.txtFrom.Text = "not an address"
        Assert.Null(oWizard.GetEmailMessage())
        ' A step that fails after the first attachments leaves none of their files open.
        oWizard.txtFrom.Text = "me@x.org"
        ' The missing folder makes this pattern fail after report.txt is already attached.
        oWizard.lvFiles.Items.Add(F("missing/*.txt"))
        Assert.Null(oWizard.GetEmailMessage())
        Assert.DoesNotContain(F("report.txt"), OpenFiles())
        oWizard.txtServerAddress.Text = "ftp://"
        Assert.Null(oWizard.GetFTPSession())

        ' Under Mono this variable sends the event log to files under the given folder. With
        ' UseExceptionDialogs left False, the load error ends up there.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & F("log"))
        File.WriteAllText(F("bad.xml"), "not xml")
        Assert.False(oWizard.LoadConfig(F("bad.xml")))
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
        ' Any file in any log sub-folder may hold the entry; only the exception type's name is
        ' checked.
        Assert.Contains(Directory.GetFiles(F("log"), "*", SearchOption.AllDirectories), Function(s) File.ReadAllText(s).Contains("XmlException"))
    End Sub

    <Theory>
    <InlineData(Sender.ButtonTheme.Blue, DevComponents.DotNetBar.eButtonColor.BlueWithBackground)>
    <InlineData(Sender.ButtonTheme.Orange, DevComponents.DotNetBar.eButtonColor.OrangeWithBackground)>
    Public Sub InheritTheme_RecoloursFormHeaderAndButtons(ByVal eTheme As Sender.ButtonTheme, ByVal eColor As DevComponents.DotNetBar.eButtonColor)
        Using oWizard As New frmSendWizard
            InheritTheme(oWizard, Color.Beige, Color.Navy, eTheme)
            Assert.Equal(Color.Beige, oWizard.BackColor)
            Assert.Equal(Color.Navy, oWizard.pnlHeader.BackColor)
            Assert.Equal(Color.Navy, oWizard.pnlHeader.Controls(0).BackColor)
            Assert.Equal(eColor, oWizard.btnOK.ColorTable)
        End Using
    End Sub

    <Fact>
    Public Sub FilesWithExtension_ListsTheFolderFilesOfThatExtension()
        ' The folder is passed with a trailing separator, and the result comes back as one
        ' comma-separated string.
        Assert.Equal({"a.csv", "b.csv"}, Utilities.FilesWithExtension(sFolder & Path.DirectorySeparatorChar, "csv").Split(","c).OrderBy(Function(s) s))
    End Sub

End Class
