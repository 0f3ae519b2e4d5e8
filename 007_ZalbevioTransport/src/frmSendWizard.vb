#Region "Imports"

Imports Keyoti.RapidSpell
Imports Keyoti.RapidSpell.Common

Imports Zalbevio.Extensions

#End Region

Partial Friend NotInheritable Class frmSendWizard
    Inherits System.Windows.Forms.Form

#Region "Public Methods"


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 	Loads a configuration from file
    ''' </summary>
    Public Function LoadConfig(Optional ByRef sConfigFile As String = Nothing, Optional ByRef bUserCancelled As Boolean = False) As Boolean


        ' Loads a saved send configuration back into the wizard's controls. Every path that does
        ' not reach the end of the SendConfig branch returns False: a cancelled or failed dialog,
        ' a document with no SendConfig root, or any exception. On success it returns True, and
        ' sConfigFile, being ByRef, holds the path actually read. Settings missing from the file
        ' keep whatever values Reset and the LoadDefaults handlers leave behind.
        Try

            'prompt user for path to config file if necessary
            If String.IsNullOrEmpty(sConfigFile) OrElse Not System.IO.File.Exists(sConfigFile) Then
                ' Clearing the previous name keeps a stale path from being offered when the passed
                ' file is missing or was never given.
                OpenFileDialogMain.FileName = String.Empty
                OpenFileDialogMain.Filter = My.Resources.resUIMessages.CONFIG_FILE_FILTER
                OpenFileDialogMain.Title = My.Resources.resUIMessages.OPEN_CONFIG_TITLE

                'Set the initial directory
                If String.IsNullOrEmpty(OpenFileDialogMain.InitialDirectory) Then
                    ' This applies only the first time. After a successful pick, the folder of the
                    ' chosen file is stored as InitialDirectory, so later prompts reopen where the
                    ' user last was.
                    OpenFileDialogMain.InitialDirectory = FileIO.SpecialDirectories.MyDocuments
                End If

                ' Only OK goes on to load. Cancel also flags bUserCancelled so callers can tell a
                ' deliberate cancel from a failure. Any other dialog result returns False without
                ' setting that flag.
                Select Case OpenFileDialogMain.ShowDialog
                    Case Windows.Forms.DialogResult.OK
                        sConfigFile = OpenFileDialogMain.FileName
                        ' Remember the chosen folder for the next open prompt.
                        OpenFileDialogMain.InitialDirectory = System.IO.Path.GetDirectoryName(OpenFileDialogMain.FileName)
                    Case Windows.Forms.DialogResult.Cancel
                        bUserCancelled = True

                        Return False
                    Case Else
                        Return False
                End Select
            End If

            ' One decryptor instance serves all three encrypted passwords below (zip, SMTP and
            ' FTP), so it is created before any of them is read.
            Dim m_TripleDES As New Zalbevio.Encryption.TripleDES
            Dim bCanEncrypt As Boolean = m_TripleDES.Authenticate("YOUR_TRIPLEDES_LICENCE_KEY")  'dont throw if licence key fails

            'load config file
            Dim configXML As Xml.XmlDocument
            configXML = New Xml.XmlDocument
            ' With no resolver, Load does not fetch external DTDs or entities that the file refers
            ' to. The file's own content is all that gets parsed.
            configXML.XmlResolver = Nothing
            configXML.Load(sConfigFile)

            ' A file that parses but has no SendConfig element at the document root falls through
            ' to Return False. In that case nothing has been changed on the form, because Reset
            ' has not yet run.
            If configXML.ChildNodes.Count > 0 Then

                'make sure file contains SendConfig element
                Dim configNode As Xml.XmlElement
                configNode = DirectCast(configXML.SelectSingleNode("SendConfig"), System.Xml.XmlElement)

                ' The UI is reset and LoadDefaults is raised only after the root element is
                ' confirmed. Values are then copied over those defaults, so this order must stay:
                ' raising the event after the reads would overwrite the loaded values.
                If configNode IsNot Nothing Then
                    'reset UI
                    Reset()

                    RaiseEvent LoadDefaults()

                    Dim sndFilesNode, emailSettingsNode, ftpSettingsNode As Xml.XmlElement
                    Dim subNode As Xml.XmlElement

                    ' Each section (SendFiles, EmailSettings, FTPSettings) is optional and is
                    ' looked up only as a direct child of SendConfig.
                    sndFilesNode = DirectCast(configNode.SelectSingleNode("SendFiles"), System.Xml.XmlElement)
                    If sndFilesNode IsNot Nothing Then
                        If sndFilesNode.HasAttribute("PatternFolder") Then
                            ' The folder is applied only if it still exists on this machine.
                            ' Otherwise the text box keeps its reset or default value, and no
                            ' error is raised.
                            If System.IO.Directory.Exists(sndFilesNode.Attributes("PatternFolder").Value) Then
                                txtPatternFolder.Text = sndFilesNode.Attributes("PatternFolder").Value
                            End If
                        End If
                        If sndFilesNode.HasAttribute("PatternFilter") Then
                            txtFileMask.Text = sndFilesNode.Attributes("PatternFilter").Value
                        End If
                        If sndFilesNode.HasAttribute("DeleteLocalFiles") Then
                            ' Every boolean attribute uses the same test: a case-insensitive match
                            ' against "True". So "true" or "TRUE" checks the box, while "1", "yes"
                            ' or an empty value unchecks it.
                            chkDeleteLocalFiles.Checked = (StrComp(sndFilesNode.Attributes("DeleteLocalFiles").Value, Boolean.TrueString, CompareMethod.Text) = 0)
                        End If
                        If sndFilesNode.HasAttribute("ZipCompress") Then
                            chkZipAttachment.Checked = (StrComp(sndFilesNode.Attributes("ZipCompress").Value, Boolean.TrueString, CompareMethod.Text) = 0)
                        End If
                        If sndFilesNode.HasAttribute("SingleZipFile") Then
                            rdoSingleZipFile.Checked = (StrComp(sndFilesNode.Attributes("SingleZipFile").Value, Boolean.TrueString, CompareMethod.Text) = 0)
                        End If
                        If sndFilesNode.HasAttribute("SingleZipFileName") Then
                            txtZipFileName.Text = sndFilesNode.Attributes("SingleZipFileName").Value
                        End If
                        If sndFilesNode.HasAttribute("ZipEncrypt") Then
                            chkZipPassword.Checked = (StrComp(sndFilesNode.Attributes("ZipEncrypt").Value, Boolean.TrueString, CompareMethod.Text) = 0)
                        End If
                        If sndFilesNode.HasAttribute("ZipPassword") Then
                            ' The raw attribute is shown first. It is replaced by the decrypted
                            ' value only when EncryptedPassword is also "True", so a plain-text
                            ' password in a hand-edited file loads as-is.
                            txtZipPassword.Text = sndFilesNode.Attributes("ZipPassword").Value
                            If sndFilesNode.HasAttribute("EncryptedPassword") Then
                                If StrComp(sndFilesNode.Attributes("EncryptedPassword").Value, Boolean.TrueString, CompareMethod.Text) = 0 Then
                                    ' The ciphertext is decrypted with the three key parts,
                                    ' converted from hex to text, and trimmed. These are the same
                                    ' key parts SaveConfig uses to encrypt.
                                    txtZipPassword.Text = m_TripleDES.HexToAscii(m_TripleDES.Decrypt(txtZipPassword.Text, "KEYPART1", "KEYPART2", "KEYPART3")).Trim
                                    If InStr(txtZipPassword.Text, Microsoft.VisualBasic.ControlChars.NullChar) > 0 Then
                                        ' Everything from the first null character onward is cut
                                        ' off. For example, "abc" followed by two null characters
                                        ' becomes "abc". This strips padding that the trim above
                                        ' leaves in place.
                                        txtZipPassword.Text = txtZipPassword.Text.Substring(0, txtZipPassword.Text.IndexOf(Microsoft.VisualBasic.ControlChars.NullChar))
                                    End If
                                End If
                            End If
                        End If

                        ' Only children named SendFile, compared case-insensitively, become list
                        ' entries. Their order in the file is kept as list order.
                        For Each subNode In sndFilesNode.ChildNodes
                            If StrComp(subNode.Name, "SendFile", CompareMethod.Text) = 0 Then
                                ' The file path is used both as the item's key and as its text,
                                ' with image index 0.
                                lvFiles.Items.Add(subNode.InnerText, subNode.InnerText, 0)
                                ' The item just added is the last one, so its tooltip repeats its
                                ' full path. This lets long paths that are cut off in the list
                                ' still be read.
                                lvFiles.Items(lvFiles.Items.Count - 1).ToolTipText = lvFiles.Items(lvFiles.Items.Count - 1).Text
                            End If
                        Next
                    End If

                    emailSettingsNode = DirectCast(configNode.SelectSingleNode("EmailSettings"), System.Xml.XmlElement)
                    If emailSettingsNode IsNot Nothing Then
                        If emailSettingsNode.HasAttribute("Active") Then
                            chkUseEmailNotification.Checked = (StrComp(emailSettingsNode.Attributes("Active").Value, Boolean.TrueString, CompareMethod.Text) = 0)
                        End If

                        ' Sub-settings are read only when the Active flag (or the default left by
                        ' Reset/LoadDefaults) leaves notification switched on. SaveConfig writes
                        ' them only in that case too.
                        If chkUseEmailNotification.Checked Then
                            subNode = DirectCast(emailSettingsNode.SelectSingleNode("EmailToList"), System.Xml.XmlElement)
                            If subNode IsNot Nothing Then
                                txtTo.Text = subNode.InnerText
                            End If
                            subNode = DirectCast(emailSettingsNode.SelectSingleNode("EmailFrom"), System.Xml.XmlElement)
                            If subNode IsNot Nothing Then
                                txtFrom.Text = subNode.InnerText
                            End If
                            subNode = DirectCast(emailSettingsNode.SelectSingleNode("EmailSubject"), System.Xml.XmlElement)
                            If subNode IsNot Nothing Then
                                txtSubject.Text = subNode.InnerText
                            End If
                            subNode = DirectCast(emailSettingsNode.SelectSingleNode("EmailBody"), System.Xml.XmlElement)
                            If subNode IsNot Nothing Then
                                ' The body is stored as RTF markup in element text, so it is
                                ' assigned to Rtf rather than Text to keep formatting.
                                RichTextEditor1.RichTextBox.Rtf = subNode.InnerText
                            End If
                            subNode = DirectCast(emailSettingsNode.SelectSingleNode("SMTPSettings"), System.Xml.XmlElement)
                            If subNode IsNot Nothing Then
                                If subNode.HasAttribute("Server") Then
                                    txtSMTPServer.Text = subNode.Attributes("Server").Value
                                End If
                                If subNode.HasAttribute("Port") Then
                                    ' Val reads the leading number and ignores the rest. "25abc"
                                    ' gives 25, and "abc" gives 0. CInt then rounds half to even,
                                    ' so "2.5" becomes 2.
                                    IntegerInputPort.Value = CInt(Val(subNode.Attributes("Port").Value))
                                End If
                                If subNode.HasAttribute("UseDefaultCredentials") Then
                                    chkUseDefaultCredentials.Checked = (StrComp(subNode.Attributes("UseDefaultCredentials").Value, Boolean.TrueString, CompareMethod.Text) = 0)
                                End If
                                If subNode.HasAttribute("SSL") Then
                                    chkEnableSSL.Checked = (StrComp(subNode.Attributes("SSL").Value, Boolean.TrueString, CompareMethod.Text) = 0)
                                End If
                                If subNode.HasAttribute("Username") Then
                                    txtUserName.Text = subNode.Attributes("Username").Value
                                End If
                                If subNode.HasAttribute("Password") Then
                                    txtPassword.Text = subNode.Attributes("Password").Value
                                    If subNode.HasAttribute("EncryptedPassword") Then
                                        If StrComp(subNode.Attributes("EncryptedPassword").Value, Boolean.TrueString, CompareMethod.Text) = 0 Then
                                            ' Same decrypt and null-cut sequence as the zip
                                            ' password, applied to the SMTP password.
                                            txtPassword.Text = m_TripleDES.HexToAscii(m_TripleDES.Decrypt(txtPassword.Text, "KEYPART1", "KEYPART2", "KEYPART3")).Trim
                                            If InStr(txtPassword.Text, Microsoft.VisualBasic.ControlChars.NullChar) > 0 Then
                                                txtPassword.Text = txtPassword.Text.Substring(0, txtPassword.Text.IndexOf(Microsoft.VisualBasic.ControlChars.NullChar))
                                            End If
                                        End If
                                    End If
                                End If
                                If subNode.HasAttribute("ThrottleRate") Then
                                    ' Parsed like Port: leading digits only, rounded to an
                                    ' integer.
                                    IntegerInputThrottleRate.Value = CInt(Val(subNode.Attributes("ThrottleRate").Value))
                                End If
                            End If
                        End If
                    End If

                    ftpSettingsNode = DirectCast(configNode.SelectSingleNode("FTPSettings"), System.Xml.XmlElement)
                    If ftpSettingsNode IsNot Nothing Then
                        If ftpSettingsNode.HasAttribute("Active") Then
                            chkUseFTP.Checked = (StrComp(ftpSettingsNode.Attributes("Active").Value, Boolean.TrueString, CompareMethod.Text) = 0)
                        End If
                        ' FTP fields are read only when FTP is enabled, matching what SaveConfig
                        ' writes.
                        If chkUseFTP.Checked Then
                            If ftpSettingsNode.HasAttribute("ServerAddress") Then
                                txtServerAddress.Text = "ftp://" & ftpSettingsNode.Attributes("ServerAddress").Value
                            End If
                            If ftpSettingsNode.HasAttribute("TargetDirectory") Then
                                txtTargetDirectory.Text = ftpSettingsNode.Attributes("TargetDirectory").Value
                            End If
                            If ftpSettingsNode.HasAttribute("UserName") Then
                                txtFTPUsername.Text = ftpSettingsNode.Attributes("UserName").Value
                            End If
                            If ftpSettingsNode.HasAttribute("Password") Then
                                txtFTPPassword.Text = ftpSettingsNode.Attributes("Password").Value
                                If ftpSettingsNode.HasAttribute("EncryptedPassword") Then
                                    If StrComp(ftpSettingsNode.Attributes("EncryptedPassword").Value, Boolean.TrueString, CompareMethod.Text) = 0 Then
                                        txtFTPPassword.Text = m_TripleDES.HexToAscii(m_TripleDES.Decrypt(txtFTPPassword.Text, "KEYPART1", "KEYPART2", "KEYPART3")).Trim
                                        If InStr(txtFTPPassword.Text, Microsoft.VisualBasic.ControlChars.NullChar) > 0 Then
                                            txtFTPPassword.Text = txtFTPPassword.Text.Substring(0, txtFTPPassword.Text.IndexOf(Microsoft.VisualBasic.ControlChars.NullChar))
                                        End If
                                    End If
                                End If
                            End If
                            If ftpSettingsNode.HasAttribute("TransferType") Then
                                ' The stored index is applied only if it falls within the combo's
                                ' current items. For example, "3" with two items is ignored, and
                                ' the reset selection stays. Non-numeric text parses to 0 and so
                                ' selects the first item.
                                If CInt(Val(ftpSettingsNode.Attributes("TransferType").Value)) > -1 Then
                                    If CInt(Val(ftpSettingsNode.Attributes("TransferType").Value)) < cbTransferType.Items.Count Then
                                        cbTransferType.SelectedIndex = CInt(Val(ftpSettingsNode.Attributes("TransferType").Value))
                                    End If
                                End If
                            End If
                            If ftpSettingsNode.HasAttribute("FileExists") Then
                                If CInt(Val(ftpSettingsNode.Attributes("FileExists").Value)) > -1 Then
                                    If CInt(Val(ftpSettingsNode.Attributes("FileExists").Value)) < cbFileExistsAction.Items.Count Then
                                        cbFileExistsAction.SelectedIndex = CInt(Val(ftpSettingsNode.Attributes("FileExists").Value))
                                    End If
                                End If
                            End If
                            If ftpSettingsNode.HasAttribute("UseMaxFileSize") Then
                                chkMaxFileSize.Checked = (StrComp(ftpSettingsNode.Attributes("UseMaxFileSize").Value, Boolean.TrueString, CompareMethod.Text) = 0)
                            End If
                            If ftpSettingsNode.HasAttribute("MaxFileSize") Then
                                ' The value goes through CInt, so fractions are rounded. A saved
                                ' "2.5" loads as 2, and "3.5" loads as 4.
                                DoubleInputMaxFileSize.Value = CInt(Val(ftpSettingsNode.Attributes("MaxFileSize").Value))
                            End If
                            If ftpSettingsNode.HasAttribute("FileLockTimeout") Then
                                DoubleInputFileLockTimeOut.Value = CInt(Val(ftpSettingsNode.Attributes("FileLockTimeout").Value))
                            End If
                        End If
                    End If

                    ' This is the only success exit: a SendConfig root was found and every present
                    ' section has been copied.
                    Return True
                End If


            End If

        Catch ex As Exception
            ' Any failure, whether I/O, malformed XML, decryption or a control rejecting a value,
            ' is reported either in a dialog or in the event log, depending on
            ' UseExceptionDialogs. Execution then falls through to Return False. Controls filled
            ' before the failure keep their new values.
            Dim oException As New MELTEDORException.clsException
            If Not (String.IsNullOrEmpty(My.Settings.ApplicationName)) Then oException.ApplicationName = My.Settings.ApplicationName
            If (UseExceptionDialogs = True) Then
                oException.DisplayException(ex, True, MELTEDORException.ExceptionTypes.General, False, Nothing, False, Nothing)
            Else
                oException.WriteToEventLog(ex, EventLogEntryType.Error)
            End If
        End Try

        ' Reached after a caught exception or when the document has no SendConfig root.
        Return False

    End Function

#End Region
#Region "SaveConfig"


    ''' <summary>
    ''' Save configuration to file
    ''' </summary>
    Public Function SaveConfig(Optional ByRef sConfigFile As String = Nothing, Optional ByRef bUserCancelled As Boolean = False) As Boolean

        ' Saves the form's settings in the same layout that LoadConfig reads. It prompts for a
        ' target, builds the XML in memory, writes it to a temp file, then copies that over the
        ' target. The variable is declared outside Try so that Finally can remove the temp file on
        ' every path; File.Exists returns False for Nothing if the failure happens before the temp
        ' file is created.
        Dim sTempXMLFile As String = Nothing
        Try

            'prompt user for path to config file
            If String.IsNullOrEmpty(txtConfigFile.Text) Then
                ' The default name comes from the UI path when one is set, otherwise from the
                ' sConfigFile argument. If neither is set, the UI text (empty here) is used.
                Select Case True
                    Case Not (String.IsNullOrEmpty(sConfigFile))
                        SaveFileDialogMain.FileName = sConfigFile
                    Case Else
                        SaveFileDialogMain.FileName = txtConfigFile.Text 'no filename known; start with an empty filename
                End Select
                'Else: Use current config filename specified on the UI as the default filename to save to
            Else
                SaveFileDialogMain.FileName = txtConfigFile.Text 'use UI to set default filename
            End If

            SaveFileDialogMain.Filter = My.Resources.resUIMessages.CONFIG_FILE_FILTER
            SaveFileDialogMain.Title = My.Resources.resUIMessages.SAVE_CONFIG_TITLE

            'Set the initial directory
            If Not (String.IsNullOrEmpty(SaveFileDialogMain.FileName)) Then
                ' A bare name such as "cfg.xml" has no directory part, so this yields an empty
                ' string, and the fallback below then picks My Documents.
                SaveFileDialogMain.InitialDirectory = System.IO.Path.GetDirectoryName(SaveFileDialogMain.FileName) 'set sdialog with current filename
            End If

            If (String.IsNullOrEmpty(SaveFileDialogMain.InitialDirectory)) Then
                SaveFileDialogMain.InitialDirectory = FileIO.SpecialDirectories.MyDocuments
            End If

            ' As in LoadConfig, only OK continues. Cancel also sets bUserCancelled, and
            ' sConfigFile is updated through ByRef to the chosen path.
            Select Case SaveFileDialogMain.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    sConfigFile = SaveFileDialogMain.FileName
                    SaveFileDialogMain.InitialDirectory = System.IO.Path.GetDirectoryName(SaveFileDialogMain.FileName)
                Case Windows.Forms.DialogResult.Cancel
                    bUserCancelled = True
                    Return False
                Case Else
                    Return False
            End Select

            ' This instance encrypts the three passwords with the same key parts LoadConfig uses
            ' to decrypt them.
            Dim m_TripleDES As New Zalbevio.Encryption.TripleDES
            Dim bCanEncrypt As Boolean = m_TripleDES.Authenticate("YOUR_TRIPLEDES_LICENCE_KEY")  'dont throw if licence key fails
            Dim configXML As Xml.XmlDocument
            configXML = New Xml.XmlDocument

            'write new config file
            Dim sw As System.IO.StringWriter
            sw = New System.IO.StringWriter
            ' XML is written to an in-memory string first, so no file is touched until the whole
            ' document has been built without error.
            Dim xw As Xml.XmlTextWriter = New Xml.XmlTextWriter(sw)
            xw.WriteStartDocument()

            xw.WriteStartElement("SendConfig")

            xw.WriteStartElement("SendFiles")
            xw.WriteAttributeString("PatternFolder", txtPatternFolder.Text)
            xw.WriteAttributeString("PatternFilter", txtFileMask.Text)
            xw.WriteAttributeString("ZipCompress", chkZipAttachment.Checked.ToString)
            xw.WriteAttributeString("SingleZipFile", rdoSingleZipFile.Checked.ToString)
            xw.WriteAttributeString("SingleZipFileName", txtZipFileName.Text)
            xw.WriteAttributeString("ZipEncrypt", chkZipPassword.Checked.ToString)
            ' Password attributes are written only when a password is entered, and always together
            ' with EncryptedPassword="True". On load, a missing attribute leaves the field at its
            ' reset value.
            If Not String.IsNullOrEmpty(txtZipPassword.Text) Then
                xw.WriteAttributeString("EncryptedPassword", True.ToString)
                ' The trimmed password goes through EightBytes before encryption. LoadConfig's
                ' trim and null-cut undo padding on the way back.
                xw.WriteAttributeString("ZipPassword", m_TripleDES.Encrypt(EightBytes(txtZipPassword.Text.Trim, True), "KEYPART1", "KEYPART2", "KEYPART3"))
            End If
            xw.WriteAttributeString("DeleteLocalFiles", chkDeleteLocalFiles.Checked.ToString)
            Dim lvwItem As ListViewItem
            ' Each list entry becomes one SendFile element in list order. WriteFullEndElement
            ' keeps an explicit closing tag even for empty text.
            For Each lvwItem In lvFiles.Items
                xw.WriteStartElement("SendFile")
                xw.WriteValue(lvwItem.Text)
                xw.WriteFullEndElement()
            Next
            xw.WriteFullEndElement()

            xw.WriteStartElement("EmailSettings")
            xw.WriteAttributeString("Active", chkUseEmailNotification.Checked.ToString)
            ' The Active flag is always written, but recipient, body and SMTP details are written
            ' only when notification is on. This mirrors the read in LoadConfig.
            If chkUseEmailNotification.Checked Then
                xw.WriteStartElement("EmailToList")
                xw.WriteValue(txtTo.Text)
                xw.WriteFullEndElement()
                xw.WriteStartElement("EmailFrom")
                xw.WriteValue(txtFrom.Text)
                xw.WriteFullEndElement()
                xw.WriteStartElement("EmailSubject")
                xw.WriteValue(txtSubject.Text)
                xw.WriteFullEndElement()
                xw.WriteStartElement("EmailBody")
                ' RTF markup is written as escaped element text, and LoadConfig assigns it
                ' straight back to Rtf.
                xw.WriteValue(Me.RichTextEditor1.RichTextBox.Rtf)
                xw.WriteFullEndElement()
                xw.WriteStartElement("SMTPSettings")
                xw.WriteAttributeString("Server", txtSMTPServer.Text)
                xw.WriteAttributeString("Port", IntegerInputPort.Value.ToString)
                xw.WriteAttributeString("SSL", chkEnableSSL.Checked.ToString)
                xw.WriteAttributeString("UseDefaultCredentials", chkUseDefaultCredentials.Checked.ToString)
                xw.WriteAttributeString("Username", txtUserName.Text)
                If Not String.IsNullOrEmpty(txtPassword.Text) Then
                    xw.WriteAttributeString("EncryptedPassword", True.ToString)
                    xw.WriteAttributeString("Password", m_TripleDES.Encrypt(EightBytes(txtPassword.Text.Trim, True), "KEYPART1", "KEYPART2", "KEYPART3"))
                End If
                xw.WriteAttributeString("ThrottleRate", IntegerInputThrottleRate.Value.ToString)
                xw.WriteFullEndElement()
            End If 'email settings
            xw.WriteFullEndElement()

            xw.WriteStartElement("FTPSettings")
            xw.WriteAttributeString("Active", chkUseFTP.Checked.ToString)
            If chkUseFTP.Checked Then
                xw.WriteAttributeString("ServerAddress", txtServerAddress.Text.ToLower.Replace("ftp://", String.Empty))
                xw.WriteAttributeString("TargetDirectory", txtTargetDirectory.Text)
                xw.WriteAttributeString("UserName", txtFTPUsername.Text)
                If Not String.IsNullOrEmpty(txtFTPPassword.Text) Then
                    xw.WriteAttributeString("EncryptedPassword", True.ToString)
                    xw.WriteAttributeString("Password", m_TripleDES.Encrypt(EightBytes(txtFTPPassword.Text.Trim, True), "KEYPART1", "KEYPART2", "KEYPART3"))
                End If

                ' The selected index is stored as a number, so it can be -1 when nothing is
                ' selected. LoadConfig ignores -1 and out-of-range indexes.
                xw.WriteAttributeString("TransferType", cbTransferType.SelectedIndex.ToString)
                xw.WriteAttributeString("FileExists", cbFileExistsAction.SelectedIndex.ToString)
                xw.WriteAttributeString("UseMaxFileSize", chkMaxFileSize.Checked.ToString)
                ' Written with ToString of the control's value. LoadConfig reads it back through
                ' Val and CInt.
                xw.WriteAttributeString("MaxFileSize", DoubleInputMaxFileSize.Value.ToString)
                xw.WriteAttributeString("FileLockTimeout", DoubleInputFileLockTimeOut.Value.ToString)
            End If 'FTP settings
            xw.WriteFullEndElement()

            xw.WriteFullEndElement() 'end config
            xw.WriteEndDocument()
            ' The finished string is parsed into the XmlDocument, and that document is what gets
            ' saved below. Badly formed output would throw here, before any file is written.
            configXML.InnerXml = sw.ToString
            xw.Close()
            sw.Close()

            ' GetTempFileName creates an empty, uniquely named file. Saving there first means the
            ' real target is replaced only after a full document exists on disk.
            sTempXMLFile = FileIO.FileSystem.GetTempFileName()
            configXML.Save(sTempXMLFile)
            If System.IO.File.Exists(sTempXMLFile) Then
                ' Any existing target is deleted, then the temp copy is copied into its place with
                ' overwrite allowed.
                If System.IO.File.Exists(sConfigFile) Then
                    System.IO.File.Delete(sConfigFile)
                End If
                System.IO.File.Copy(sTempXMLFile, sConfigFile, True)
                ' True is returned only after the copy. Finally still runs and removes the temp
                ' file.
                Return True
            Else
                'no temp file to save
            End If

        Catch ex As Exception
            ' Reported the same way as load failures. The method then returns False, while
            ' sConfigFile may already hold the chosen path.
            Dim oException As New MELTEDORException.clsException
            If Not (String.IsNullOrEmpty(My.Settings.ApplicationName)) Then oException.ApplicationName = My.Settings.ApplicationName
            If (UseExceptionDialogs = True) Then
                oException.DisplayException(ex, True, MELTEDORException.ExceptionTypes.General, False, Nothing, False, Nothing)
            Else
                oException.WriteToEventLog(ex, EventLogEntryType.Error)
            End If
        Finally
            ' The temp file is removed on success, on failure and on the cancel returns. On cancel
            ' it was never created, so Exists is False.
            If System.IO.File.Exists(sTempXMLFile) Then
                System.IO.File.Delete(sTempXMLFile)
            End If
        End Try

        ' Reached after a caught exception, or if the temp file was missing after Save.
        Return False
    End Function

#End Region
End Class
