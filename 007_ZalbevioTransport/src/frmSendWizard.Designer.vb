Partial Friend NotInheritable Class frmSendWizard

    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents tabWizard As System.Windows.Forms.TabControl
    Friend WithEvents txtPatternFolder As System.Windows.Forms.TextBox
    Friend WithEvents txtFileMask As System.Windows.Forms.TextBox
    Friend WithEvents chkDeleteLocalFiles As System.Windows.Forms.CheckBox
    Friend WithEvents rdoSingleZipFile As System.Windows.Forms.RadioButton
    Friend WithEvents chkUseEmailNotification As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseFTP As System.Windows.Forms.CheckBox
    Friend WithEvents txtConfigFile As System.Windows.Forms.TextBox
    Friend WithEvents btnLoad As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSave As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnOK As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnCancel As DevComponents.DotNetBar.ButtonX
    Friend WithEvents OpenFileDialogMain As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialogMain As System.Windows.Forms.SaveFileDialog

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        pnlHeader = New Panel
        tabWizard = New TabControl
        txtPatternFolder = New TextBox
        txtFileMask = New TextBox
        lvFiles = New DevComponents.DotNetBar.Controls.ListViewEx
        chkDeleteLocalFiles = New CheckBox
        chkZipAttachment = New CheckBox
        radIndividualFiles = New RadioButton
        rdoSingleZipFile = New RadioButton
        txtZipFileName = New DevComponents.DotNetBar.Controls.TextBoxX
        chkZipPassword = New CheckBox
        txtZipPassword = New DevComponents.DotNetBar.Controls.TextBoxX
        chkUseEmailNotification = New CheckBox
        txtTo = New DevComponents.DotNetBar.Controls.TextBoxX
        txtFrom = New DevComponents.DotNetBar.Controls.TextBoxX
        txtSubject = New DevComponents.DotNetBar.Controls.TextBoxX
        RichTextEditor1 = New Zalbevio.Remark.Editors.RichText.RichTextEditor
        txtSMTPServer = New DevComponents.DotNetBar.Controls.TextBoxX
        IntegerInputPort = New DevComponents.Editors.IntegerInput
        chkEnableSSL = New CheckBox
        chkUseDefaultCredentials = New CheckBox
        txtUserName = New DevComponents.DotNetBar.Controls.TextBoxX
        txtPassword = New DevComponents.DotNetBar.Controls.TextBoxX
        IntegerInputThrottleRate = New DevComponents.Editors.IntegerInput
        chkUseFTP = New CheckBox
        txtServerAddress = New DevComponents.DotNetBar.Controls.TextBoxX
        txtTargetDirectory = New DevComponents.DotNetBar.Controls.TextBoxX
        txtFTPUsername = New DevComponents.DotNetBar.Controls.TextBoxX
        txtFTPPassword = New DevComponents.DotNetBar.Controls.TextBoxX
        cbTransferType = New DevComponents.DotNetBar.Controls.ComboBoxEx
        cbFileExistsAction = New DevComponents.DotNetBar.Controls.ComboBoxEx
        chkMaxFileSize = New CheckBox
        DoubleInputMaxFileSize = New DevComponents.Editors.DoubleInput
        DoubleInputFileLockTimeOut = New DevComponents.Editors.DoubleInput
        txtConfigFile = New TextBox
        btnLoad = New DevComponents.DotNetBar.ButtonX
        btnSave = New DevComponents.DotNetBar.ButtonX
        btnOK = New DevComponents.DotNetBar.ButtonX
        btnCancel = New DevComponents.DotNetBar.ButtonX
        OpenFileDialogMain = New OpenFileDialog
        SaveFileDialogMain = New SaveFileDialog

        pnlHeader.Name = "pnlHeader"
        pnlHeader.Dock = DockStyle.Top
        pnlHeader.Height = 40
        pnlHeader.BackColor = Color.SteelBlue
        pnlHeader.Controls.Add(New Label With {.Text = "Send Wizard", .Dock = DockStyle.Fill, .ForeColor = Color.White, .TextAlign = ContentAlignment.MiddleLeft})

        lvFiles.View = View.List
        lvFiles.Height = 120
        RichTextEditor1.Height = 150
        txtZipPassword.PasswordChar = "*"c
        txtPassword.PasswordChar = "*"c
        txtFTPPassword.PasswordChar = "*"c
        radIndividualFiles.Checked = True
        cbTransferType.DropDownStyle = ComboBoxStyle.DropDownList
        cbTransferType.Items.AddRange(New Object() { _
            New DevComponents.Editors.ComboItem With {.Text = "Binary", .Tag = FTPSession.TransType.Binary}, _
            New DevComponents.Editors.ComboItem With {.Text = "ASCII", .Tag = FTPSession.TransType.ASCII}})
        cbFileExistsAction.DropDownStyle = ComboBoxStyle.DropDownList
        cbFileExistsAction.Items.AddRange(New Object() { _
            New DevComponents.Editors.ComboItem With {.Text = "Overwrite the file", .Tag = FTPSession.FileExistsAct.Overwrite}, _
            New DevComponents.Editors.ComboItem With {.Text = "Do not upload the file", .Tag = FTPSession.FileExistsAct.DoNotUpload}})

        AddPage("Files", _
            "Pattern folder", txtPatternFolder, "File mask", txtFileMask, "Files", lvFiles, _
            "Delete local files after sending", chkDeleteLocalFiles, "Zip the files", chkZipAttachment, _
            "One zip file per file", radIndividualFiles, "One zip file for all files", rdoSingleZipFile, _
            "Zip file name", txtZipFileName, "Protect the zip files with a password", chkZipPassword, _
            "Zip password", txtZipPassword)
        AddPage("E-mail", _
            "Send an e-mail", chkUseEmailNotification, "To", txtTo, "From", txtFrom, "Subject", txtSubject, _
            "Message", RichTextEditor1, "SMTP server", txtSMTPServer, "Port", IntegerInputPort, _
            "Use SSL", chkEnableSSL, "Use default credentials", chkUseDefaultCredentials, _
            "User name", txtUserName, "Password", txtPassword, "Throttle rate (ms)", IntegerInputThrottleRate)
        AddPage("FTP", _
            "Upload by FTP", chkUseFTP, "Server address", txtServerAddress, "Target directory", txtTargetDirectory, _
            "User name", txtFTPUsername, "Password", txtFTPPassword, "Transfer type", cbTransferType, _
            "If the file exists", cbFileExistsAction, "Limit the file size", chkMaxFileSize, _
            "Maximum file size", DoubleInputMaxFileSize, "File lock timeout (s)", DoubleInputFileLockTimeOut)
        tabWizard.Dock = DockStyle.Fill

        Dim pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36}
        txtConfigFile.Width = 250
        btnLoad.Text = "Load..."
        btnSave.Text = "Save..."
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        pnlButtons.Controls.AddRange(New Control() {txtConfigFile, btnLoad, btnSave, btnOK, btnCancel})

        Controls.Add(tabWizard)
        Controls.Add(pnlButtons)
        Controls.Add(pnlHeader)
        CancelButton = btnCancel
        ClientSize = New Size(640, 620)
        StartPosition = FormStartPosition.CenterScreen
        Text = "Send Wizard"
    End Sub

    ''' <summary>
    ''' Adds a tab page that lists caption/control pairs one row each; check boxes and radio
    ''' buttons take the caption as their own text.
    ''' </summary>
    Private Sub AddPage(ByVal sTitle As String, ByVal ParamArray aRows As Object())
        Dim oTable As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True}
        For i As Integer = 0 To aRows.Length - 1 Step 2
            Dim oControl As Control = DirectCast(aRows(i + 1), Control)
            If TypeOf oControl Is ButtonBase Then
                oControl.Text = CStr(aRows(i))
                oControl.AutoSize = True
                oTable.Controls.Add(New Label)
            Else
                oTable.Controls.Add(New Label With {.Text = CStr(aRows(i)), .AutoSize = True})
                oControl.Width = 420
            End If
            oTable.Controls.Add(oControl)
        Next
        Dim oPage As New TabPage(sTitle)
        oPage.Controls.Add(oTable)
        tabWizard.TabPages.Add(oPage)
    End Sub

End Class
