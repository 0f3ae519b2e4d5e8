' Builds the outgoing transport objects from the wizard's controls. GetEmailMessage fills an
' EmailMessage with SMTP settings, an HTML body converted from the rich-text editor, attachments
' and recipients. GetFTPSession fills an FTPSession with server settings and a list of file paths
' to upload. Both read the same file list in lvFiles, where each entry is either an existing file
' path or a folder path ending in a name with * or ?, expanded to the matching files in that
' folder. When chkZipAttachment is checked, both first pack the files into archives inside
' emailCacheFolder, either one archive per file or a single archive named by txtZipFileName. Any
' exception is reported through clsException and the method returns Nothing, so callers must check
' for Nothing.
Imports System.Net.Mail
Imports System.IO
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports Keyoti.RapidSpell
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports GVCFTPUtility13

Partial Friend NotInheritable Class frmSendWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Folder that holds the archives made by either method. It is set from GetUniqueFileName on
    ''' the first zipped send and then kept, so later calls from GetEmailMessage or GetFTPSession
    ''' reuse the same folder and create it again if it no longer exists.
    ''' </summary>
    Friend emailCacheFolder As String

    ''' <summary>
    ''' Controls read by the two builders. Their values are taken as they stand when a builder is
    ''' called, and nothing checks them here beyond what the conversions and constructors below
    ''' enforce.
    ''' </summary>
    Friend WithEvents lvFiles As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents chkZipAttachment As System.Windows.Forms.CheckBox
    Friend WithEvents txtZipPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents chkZipPassword As System.Windows.Forms.CheckBox
    Friend WithEvents DoubleInputFileLockTimeOut As DevComponents.Editors.DoubleInput
    Friend WithEvents chkMaxFileSize As System.Windows.Forms.CheckBox
    Friend WithEvents DoubleInputMaxFileSize As DevComponents.Editors.DoubleInput
    Friend WithEvents txtTo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtSubject As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFrom As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents RichTextEditor1 As Zalbevio.Remark.Editors.RichText.RichTextEditor
    Friend WithEvents txtZipFileName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents chkUseDefaultCredentials As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableSSL As System.Windows.Forms.CheckBox
    Friend WithEvents IntegerInputPort As DevComponents.Editors.IntegerInput
    Friend WithEvents IntegerInputThrottleRate As DevComponents.Editors.IntegerInput
    Friend WithEvents txtSMTPServer As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtUserName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents radIndividualFiles As System.Windows.Forms.RadioButton
    Friend WithEvents txtFTPUsername As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents cbTransferType As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents txtFTPPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtServerAddress As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents cbFileExistsAction As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents txtTargetDirectory As DevComponents.DotNetBar.Controls.TextBoxX

    Public Function GetEmailMessage() As EmailMessage
        ' Declared before the Try so the Catch can close the attachments already opened.
        Dim emailMessage As EmailMessage = Nothing
        Try

            emailMessage = New EmailMessage
            emailMessage.EnableSSL = chkEnableSSL.Checked
            emailMessage.Message.IsBodyHtml = True
            ' The body is always marked as HTML, so the editor's RTF is converted rather than sent
            ' as it is.
            emailMessage.Message.Body = RTFToHTML(RichTextEditor1.RichTextBox.Rtf)
            ' MailAddress throws when the trimmed From text is empty or not a valid address, which
            ' ends in the Catch and a Nothing result.
            emailMessage.Message.From = New MailAddress(txtFrom.Text.Trim)
            emailMessage.Message.Subject = txtSubject.Text.Trim
            emailMessage.Message.Priority = MailPriority.Normal
            ' CInt of the control's text throws on empty or non-numeric text, which also ends in
            ' the Catch. The same applies to the throttle rate below.
            emailMessage.Port = CInt(IntegerInputPort.Text)
            emailMessage.SMTPPassword = txtPassword.Text
            emailMessage.SMTPServer = txtSMTPServer.Text
            emailMessage.SMTPUserName = txtUserName.Text
            emailMessage.ThrottleRate = CInt(IntegerInputThrottleRate.Text)
            emailMessage.UseDefaultCredentials = chkUseDefaultCredentials.Checked

            If chkZipAttachment.Checked Then
                If String.IsNullOrEmpty(emailCacheFolder) Then
                    ' A folder is chosen only when none has been set yet, so one cache folder
                    ' serves every zipped send made through this form.
                    emailCacheFolder = GetUniqueFileName(Nothing, Nothing, Nothing)
                End If
                If Not Directory.Exists(emailCacheFolder) Then
                    Directory.CreateDirectory(emailCacheFolder)
                End If
                Dim fileName As String
                Dim zip As New clsZip
                ' Archive names already handed out in this call, compared without regard to case,
                ' so GetZipFileName can tell apart two sources that share a file name.
                Dim zipFileNames As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

                If radIndividualFiles.Checked Then
                    ' Entries that are neither an existing file nor a wildcard pattern are skipped
                    ' without any error.
                    For Each item As ListViewItem In lvFiles.Items
                        If File.Exists(item.Text) Then
                            ' Each archive is named after the source file name plus ".zip" inside
                            ' the cache folder. For example, report.pdf becomes report.pdf.zip.
                            ' A second file of the same name gets its archive in a sub-folder.
                            fileName = GetZipFileName(item.Text, zipFileNames)
                            Dim filesToZip As List(Of String) = New List(Of String)
                            filesToZip.Add(item.Text)
                            ' IIf evaluates both branches and yields Object. The archive gets an
                            ' empty password unless chkZipPassword is checked. A False result from
                            ' Zip leaves that file out of the message without raising an error.
                            If zip.Zip(fileName, filesToZip, IIf(Not chkZipPassword.Checked, String.Empty, txtZipPassword.Text)) Then
                                Dim emailAttach As New Attachment(fileName)
                                emailMessage.Message.Attachments.Add(emailAttach)
                            End If
                        ElseIf Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text).Contains("*") OrElse Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text).Contains("?") Then
                            Dim folder As String = Path.GetDirectoryName(item.Text)
                            Dim sSearch As Microsoft.VisualBasic.FileIO.SearchOption = FileIO.SearchOption.SearchTopLevelOnly
                            Dim ReadOnlyCollectionWildcardFiles = Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(folder, sSearch, {Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text)})
                            For Each file As String In ReadOnlyCollectionWildcardFiles
                                fileName = GetZipFileName(file, zipFileNames)
                                Dim filesToZip As List(Of String) = New List(Of String)
                                filesToZip.Add(file)
                                If zip.Zip(fileName, filesToZip, IIf(Not chkZipPassword.Checked, String.Empty, txtZipPassword.Text)) Then
                                    Dim emailAttach As New Attachment(fileName)
                                    emailMessage.Message.Attachments.Add(emailAttach)
                                End If
                            Next
                        End If
                    Next
                Else

                    ' In single-archive mode every matched file goes into one archive. Its name is
                    ' the text of txtZipFileName, used as typed, inside the cache folder.
                    fileName = Path.Combine(emailCacheFolder, txtZipFileName.Text)
                    Dim filesToZip As List(Of String) = New List(Of String)
                    For Each item As ListViewItem In lvFiles.Items
                        If File.Exists(item.Text) Then
                            filesToZip.Add(item.Text)
                        ElseIf Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text).Contains("*") OrElse Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text).Contains("?") Then
                            Dim folder As String = Path.GetDirectoryName(item.Text)
                            Dim sSearch As Microsoft.VisualBasic.FileIO.SearchOption = FileIO.SearchOption.SearchTopLevelOnly
                            Dim ReadOnlyCollectionWildcardFiles = Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(folder, sSearch, {Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text)})
                            For Each file As String In ReadOnlyCollectionWildcardFiles
                                filesToZip.Add(file)
                            Next
                        End If
                    Next

                    ' The one archive is attached only if Zip reports success. Otherwise the
                    ' message carries no attachment.
                    If zip.Zip(fileName, filesToZip, IIf(Not chkZipPassword.Checked, String.Empty, txtZipPassword.Text)) Then
                        Dim emailAttach As New Attachment(fileName)
                        emailMessage.Message.Attachments.Add(emailAttach)
                    End If
                End If
            Else
                ' Without zipping, each file is attached directly from its original path, and
                ' wildcard entries are expanded the same way as above.
                For Each item As ListViewItem In lvFiles.Items
                    If File.Exists(item.Text) Then
                        Dim emailAttach As New Attachment(item.Text)
                        emailMessage.Message.Attachments.Add(emailAttach)
                    ElseIf Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text).Contains("*") OrElse Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text).Contains("?") Then
                        Dim folder As String = Path.GetDirectoryName(item.Text)
                        Dim sSearch As Microsoft.VisualBasic.FileIO.SearchOption = FileIO.SearchOption.SearchTopLevelOnly
                        Dim ReadOnlyCollectionWildcardFiles = Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(folder, sSearch, {Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text)})
                        For Each file As String In ReadOnlyCollectionWildcardFiles
                            Dim emailAttach As New Attachment(file)
                            emailMessage.Message.Attachments.Add(emailAttach)
                        Next
                    End If
                Next
            End If

            Dim toList As String = txtTo.Text.Trim
            toList = toList.Replace(",", ";")

            Dim emailAddresses = toList.Split(";")
            'If there is anything in the text box, then add the email addresses.
            If Not String.IsNullOrEmpty(toList.Replace(";", String.Empty)) Then
                For Each addr In emailAddresses
                    ' Addresses are stored as text, and nothing here checks their format.
                    If Not String.IsNullOrEmpty(addr.Trim) Then emailMessage.ToList.Add(addr.Trim)
                Next
            End If

            Return emailMessage

        Catch ex As Exception
            ' Closes the files of the attachments added before the failure.
            If emailMessage IsNot Nothing Then emailMessage.Message.Attachments.Dispose()
            ' The configured application name is used when one is set. The error is then shown in
            ' a dialog or written to the event log, depending on UseExceptionDialogs.
            Dim exception As New MELTEDORException.clsException
            If Not String.IsNullOrEmpty(My.Settings.ApplicationName) Then exception.ApplicationName = My.Settings.ApplicationName
            If UseExceptionDialogs Then
                exception.DisplayException(ex)
            Else
                exception.WriteToEventLog(ex, EventLogEntryType.Error)
            End If
            Return Nothing
        End Try

    End Function

    Public Function GetFTPSession() As FTPSession
        Try
            ' CheckOKFTP runs before anything is built. If it fails, no session is created and no
            ' archives are written.
            If Not CheckOKFTP(True, False) Then Return Nothing

            Dim ftpSession As New FTPSession
            ' The value stored for each combo item is read from its Tag. With no selected item the
            ' cast gives Nothing and reading Tag throws, which ends in the Catch. The transfer
            ' type below is read the same way.
            ftpSession.FileExistsAction = CType(cbFileExistsAction.SelectedItem, DevComponents.Editors.ComboItem).Tag
            ' CShort rounds to the nearest whole number, with ties going to the even number, so
            ' 2.5 becomes 2 and 3.5 becomes 4. It throws on values outside the Short range.
            ftpSession.FileLockTimeOut = CShort(DoubleInputFileLockTimeOut.Value)
            ' A MaxFileSize of 0 is stored whenever chkMaxFileSize is unchecked. IIf still
            ' evaluates the DoubleInput value in that case.
            ftpSession.MaxFileSize = CDbl(IIf(chkMaxFileSize.Checked, DoubleInputMaxFileSize.Value, 0))
            ftpSession.Password = txtFTPPassword.Text
            ftpSession.ServerAddress = txtServerAddress.Text.ToLower.Replace("ftp://", String.Empty)
            ftpSession.TargetDirectory = txtTargetDirectory.Text
            ftpSession.TransferType = CType(cbTransferType.SelectedItem, DevComponents.Editors.ComboItem).Tag
            ftpSession.Username = txtFTPUsername.Text

            ' Zipping follows the same rules as in GetEmailMessage, and it shares the same cache
            ' folder. The archive paths are added to SendFiles instead of being attached.
            If chkZipAttachment.Checked Then
                If String.IsNullOrEmpty(emailCacheFolder) Then
                    emailCacheFolder = GetUniqueFileName(Nothing, Nothing, Nothing)
                End If
                If Not Directory.Exists(emailCacheFolder) Then
                    Directory.CreateDirectory(emailCacheFolder)
                End If
                Dim fileName As String
                Dim zip As New clsZip
                Dim zipFileNames As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

                If radIndividualFiles.Checked Then
                    For Each item As ListViewItem In lvFiles.Items
                        If File.Exists(item.Text) Then
                            fileName = GetZipFileName(item.Text, zipFileNames)
                            Dim filesToZip As List(Of String) = New List(Of String)
                            filesToZip.Add(item.Text)
                            If zip.Zip(fileName, filesToZip, IIf(Not chkZipPassword.Checked, String.Empty, txtZipPassword.Text)) Then
                                ' Only archives that Zip reports as written are queued for upload.
                                ftpSession.SendFiles.Add(fileName)
                            End If
                        ElseIf Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text).Contains("*") OrElse Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text).Contains("?") Then
                            Dim folder As String = Path.GetDirectoryName(item.Text)
                            Dim sSearch As Microsoft.VisualBasic.FileIO.SearchOption = FileIO.SearchOption.SearchTopLevelOnly
                            Dim ReadOnlyCollectionWildcardFiles = Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(folder, sSearch, {Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text)})
                            For Each file As String In ReadOnlyCollectionWildcardFiles
                                fileName = GetZipFileName(file, zipFileNames)
                                Dim filesToZip As List(Of String) = New List(Of String)
                                filesToZip.Add(file)
                                If zip.Zip(fileName, filesToZip, IIf(Not chkZipPassword.Checked, String.Empty, txtZipPassword.Text)) Then
                                    ftpSession.SendFiles.Add(fileName)
                                End If
                            Next
                        End If
                    Next
                Else

                    ' A single archive named by txtZipFileName inside the cache folder holds every
                    ' matched file.
                    fileName = Path.Combine(emailCacheFolder, txtZipFileName.Text)
                    Dim filesToZip As List(Of String) = New List(Of String)

                    For Each item As ListViewItem In lvFiles.Items
                        If File.Exists(item.Text) Then
                            filesToZip.Add(item.Text)
                        ElseIf Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text).Contains("*") OrElse Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text).Contains("?") Then
                            Dim folder As String = Path.GetDirectoryName(item.Text)
                            Dim sSearch As Microsoft.VisualBasic.FileIO.SearchOption = FileIO.SearchOption.SearchTopLevelOnly
                            Dim ReadOnlyCollectionWildcardFiles = Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(folder, sSearch, {Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text)})
                            For Each file As String In ReadOnlyCollectionWildcardFiles
                                filesToZip.Add(file)
                            Next
                        End If
                    Next

                    ' The archive path is queued only on success. Otherwise SendFiles stays empty.
                    If zip.Zip(fileName, filesToZip, IIf(Not chkZipPassword.Checked, String.Empty, txtZipPassword.Text)) Then
                        ftpSession.SendFiles.Add(fileName)
                    End If
                End If
            Else
                ' Without zipping, the original paths are queued as they are, with wildcard
                ' entries expanded to each matching file.
                For Each item As ListViewItem In lvFiles.Items
                    If File.Exists(item.Text) Then
                        ftpSession.SendFiles.Add(item.Text)
                    ElseIf Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text).Contains("*") OrElse Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text).Contains("?") Then
                        Dim folder As String = Path.GetDirectoryName(item.Text)
                        Dim sSearch As Microsoft.VisualBasic.FileIO.SearchOption = FileIO.SearchOption.SearchTopLevelOnly
                        Dim ReadOnlyCollectionWildcardFiles = Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(folder, sSearch, {Microsoft.VisualBasic.FileIO.FileSystem.GetName(item.Text)})
                        For Each file As String In ReadOnlyCollectionWildcardFiles
                            ftpSession.SendFiles.Add(file)
                        Next
                    End If
                Next
            End If

            Return ftpSession

        Catch ex As Exception
            ' There are no open attachments to release here. Archives already written stay in
            ' emailCacheFolder, and the same reporting path as in GetEmailMessage is used.
            Dim exception As New MELTEDORException.clsException
            If Not String.IsNullOrEmpty(My.Settings.ApplicationName) Then exception.ApplicationName = My.Settings.ApplicationName
            If UseExceptionDialogs Then
                exception.DisplayException(ex)
            Else
                exception.WriteToEventLog(ex, EventLogEntryType.Error)
            End If
            Return Nothing
        End Try
    End Function
End Class
