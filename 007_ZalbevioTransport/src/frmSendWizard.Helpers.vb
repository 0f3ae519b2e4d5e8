Imports System.IO

Partial Friend NotInheritable Class frmSendWizard

    ''' <summary>
    ''' Raised by LoadConfig after Reset, before the file's values are filled in, so the host can
    ''' put its defaults in.
    ''' </summary>
    Public Event LoadDefaults()

    ''' <summary>
    ''' True shows errors in a dialog; False writes them to the event log.
    ''' </summary>
    Friend UseExceptionDialogs As Boolean

    ''' <summary>
    ''' Clears every field of the wizard.
    ''' </summary>
    Friend Sub Reset()
        For Each oTextBox As TextBox In {txtPatternFolder, txtFileMask, txtZipFileName, txtZipPassword, txtTo, txtFrom, txtSubject, _
                                         txtSMTPServer, txtUserName, txtPassword, txtServerAddress, txtTargetDirectory, txtFTPUsername, txtFTPPassword}
            oTextBox.Text = String.Empty
        Next
        For Each oCheckBox As CheckBox In {chkDeleteLocalFiles, chkZipAttachment, chkZipPassword, chkUseEmailNotification, _
                                           chkEnableSSL, chkUseDefaultCredentials, chkUseFTP, chkMaxFileSize}
            oCheckBox.Checked = False
        Next
        radIndividualFiles.Checked = True
        lvFiles.Items.Clear()
        RichTextEditor1.RichTextBox.Clear()
        IntegerInputPort.Value = 0
        IntegerInputThrottleRate.Value = 0
        DoubleInputMaxFileSize.Value = 0
        DoubleInputFileLockTimeOut.Value = 0
        cbTransferType.SelectedIndex = -1
        cbFileExistsAction.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Pads the text to a multiple of 8 characters, with NUL when bNullPad is set, else with
    ''' spaces, as Triple DES takes whole 8-byte blocks.
    ''' </summary>
    Friend Function EightBytes(ByVal sText As String, ByVal bNullPad As Boolean) As String
        Return sText.PadRight(((sText.Length + 7) \ 8) * 8, If(bNullPad, ControlChars.NullChar, " "c))
    End Function

    ''' <summary>
    ''' True when the FTP fields name a server; else tells the user (unless bSilent) and moves to
    ''' the field (when bSetFocus).
    ''' </summary>
    Friend Function CheckOKFTP(ByVal bSilent As Boolean, ByVal bSetFocus As Boolean) As Boolean
        If txtServerAddress.Text.ToLower.Replace("ftp://", String.Empty).Trim <> String.Empty Then Return True
        If Not bSilent Then MsgBox("Enter the address of the FTP server.", MsgBoxStyle.Exclamation)
        If bSetFocus Then txtServerAddress.Focus()
        Return False
    End Function

    ''' <summary>
    ''' A new path in sFolder (the temp folder when none is given): prefix, a GUID, extension.
    ''' </summary>
    Friend Function GetUniqueFileName(ByVal sFolder As String, ByVal sPrefix As String, ByVal sExtension As String) As String
        If String.IsNullOrEmpty(sFolder) Then sFolder = Path.GetTempPath
        Return Path.Combine(sFolder, sPrefix & Guid.NewGuid.ToString & sExtension)
    End Function

    ''' <summary>
    ''' Names the archive of one file in per-file zip mode: its file name plus ".zip" in the cache
    ''' folder, or, when a file of the same name already took that path in this call, the same name
    ''' in a new sub-folder of it, so no archive overwrites another.
    ''' </summary>
    Friend Function GetZipFileName(ByVal sFile As String, ByVal oTaken As HashSet(Of String)) As String
        Dim sZipFile As String = Path.Combine(emailCacheFolder, Path.GetFileName(sFile) & ".zip")
        If Not oTaken.Add(sZipFile) Then
            sZipFile = Path.Combine(Directory.CreateDirectory(GetUniqueFileName(emailCacheFolder, Nothing, Nothing)).FullName, Path.GetFileName(sFile) & ".zip")
        End If
        Return sZipFile
    End Function

    Friend Function RTFToHTML(ByVal sRTF As String) As String
        Dim oConverter As New EasyByte.RTF2HTMLv8
        oConverter.RTF_Text = sRTF
        Return oConverter.ConvertRTF()
    End Function

    Private Sub btnLoad_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLoad.Click
        LoadConfig(txtConfigFile.Text)
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        SaveConfig(txtConfigFile.Text)
    End Sub

End Class
