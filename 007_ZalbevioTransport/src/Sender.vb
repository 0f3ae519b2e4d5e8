Option Strict On
Option Explicit On 

<ComClass(FTPSession.ClassId, FTPSession.InterfaceId, FTPSession.EventsId)> _
Public NotInheritable Class FTPSession

#Region " COM GUIDs "
    ''' <summary>
    ''' These three GUIDs are what COM clients register against. Changing any of them breaks
    ''' existing registrations and compiled callers.
    ''' </summary>
    Public Const ClassId As String = "F7AC77AD-2AFD-4759-9884-E8852BE921F7"
    Public Const InterfaceId As String = "5DFB48AB-6838-4623-9673-F6BD6B6E1E7F"
    Public Const EventsId As String = "D6118D3B-C1D6-4f70-BA4D-E7C1A9D9A652"
#End Region

#Region " FTPSession Attributes "

#Region " Private "
    Private cMemberServerAddress As String
    Private cMemberUsername As String
    Private cMemberPassword As String
    ''' <summary>
    ''' Until a value is assigned this holds 0, which matches neither Binary nor ASCII.
    ''' </summary>
    Private cMemberTransferType As TransType
    Private cMemberTargetDirectory As String
    ''' <summary>
    ''' Until a value is assigned this holds 0, which matches neither Overwrite nor DoNotUpload.
    ''' </summary>
    Private cMemberFileExistsAction As FileExistsAct

    Private cMemberMaxFileSize As Double
    ''' <summary>
    ''' Stays 0 until a positive value is assigned, because the setter keeps the old value for
    ''' anything else.
    ''' </summary>
    Private cMemberFileLockTimeOut As Short

    ''' <summary>
    ''' Starts as an empty list so callers can add filenames straight away without assigning
    ''' one.
    ''' </summary>
    Private cMemberSendFiles As New ArrayList
#End Region

#Region " Public "
    '	ArrayList containing the filenames to be sent
    '
    ' (NOTE: The passed filenames need to contain fully 
    ' qualified paths to the files which need to be sent)
    Public Property SendFiles() As ArrayList
        Get
            ' The stored list itself is returned, so adding to it changes what this session
            ' will send.
            Return cMemberSendFiles
        End Get
        Set(ByVal Value As ArrayList)
            ' The given reference is stored as is, including Nothing, which replaces the
            ' starting empty list.
            cMemberSendFiles = Value
        End Set
    End Property


    '   Username to be used to connect to the FTP server
    Public Property Username() As String
        Get
            Return cMemberUsername
        End Get
        Set(ByVal Value As String)
            cMemberUsername = Value
        End Set
    End Property

    '	File type to be used during send:
    '		1 : Binary
    '		2 : ASCII
    Public Property TransferType() As TransType
        Get
            Return cMemberTransferType
        End Get
        Set(ByVal Value As TransType)
            cMemberTransferType = Value
        End Set
    End Property

    '	Directory on the FTP server to which we need to connect
    Public Property TargetDirectory() As String
        Get
            Return cMemberTargetDirectory
        End Get
        Set(ByVal Value As String)
            cMemberTargetDirectory = Value
        End Set
    End Property


    '	Address of the FTP server
    Public Property ServerAddress() As String
        Get
            Return cMemberServerAddress
        End Get
        Set(ByVal Value As String)
            cMemberServerAddress = Value
        End Set
    End Property

    '  	Password of the user connecting to the FTP server
    Public Property Password() As String
        Get
            Return cMemberPassword
        End Get
        Set(ByVal Value As String)
            cMemberPassword = Value
        End Set
    End Property

    ' constraint on the maximum size of a file that can be sent to the target
    ' machine using FTP transfer.
    Public Property MaxFileSize() As Double
        Get
            Return cMemberMaxFileSize
        End Get
        Set(ByVal Value As Double)
            cMemberMaxFileSize = Value
        End Set
    End Property


    '	used to specity the number of seconds to wait while trying to
    ' aquire a file-lock, after which the FTP process will fail
    Public Property FileLockTimeOut() As Short
        Get
            Return cMemberFileLockTimeOut
        End Get
        Set(ByVal Value As Short)
            ' Zero is also ignored, not just negative values. A rejected value leaves the
            ' previous timeout in place.
            If Value > 0 Then   'ignore any -ve values
                cMemberFileLockTimeOut = Value
            End If
        End Set
    End Property

    '	Action to be taken if a file of the same name as the one about
    '	to be sent (via FTP) already exists on the target machine
    '		1 : Overwrite the file
    '		2 : do not upload the file (print warning)
    Public Property FileExistsAction() As FileExistsAct
        Get
            Return cMemberFileExistsAction
        End Get
        Set(ByVal Value As FileExistsAct)
            cMemberFileExistsAction = Value
        End Set
    End Property

#End Region

#Region " Supporting enumerations "
    ''' <summary>
    ''' The numbers are part of the COM contract, because callers may pass 1 or 2 directly.
    ''' Renumbering changes what existing callers select.
    ''' </summary>
    Public Enum TransType
        Binary = 1
        ASCII = 2
    End Enum
    Public Enum FileExistsAct
        Overwrite = 1
        DoNotUpload = 2
    End Enum
#End Region

#End Region

End Class


Module modTheme
    ''' -----------------------------------------------------------------------------
    ''' Project	: MELTEDORSender
    ''' Class	: Sender.modTheme
    ''' 
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Implements various methods to support themes
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Friend Sub InheritTheme(ByVal oForm As System.Windows.Forms.Form, _
                            ByVal oThemeBackcolor As System.Drawing.Color, _
                            ByVal oThemeHeaderBackColor As System.Drawing.Color, _
                            ByVal eButtonTheme As Sender.ButtonTheme)
        ' Theming is cosmetic, so any failure is swallowed and never stops the form from being
        ' used.
        Try
            ApplyTheme(oForm, oThemeBackcolor, oThemeHeaderBackColor, eButtonTheme)
        Catch
        End Try
    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Apply theme to the form and its controls
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub ApplyTheme(ByVal oForm As System.Windows.Forms.Form, _
                           ByVal oThemeBackcolor As System.Drawing.Color, _
                           ByVal oThemeHeaderBackColor As System.Drawing.Color, _
                           ByVal eButtonTheme As Sender.ButtonTheme)
        Dim oControl As System.Windows.Forms.Control
        Try
            If Not oForm Is Nothing Then
                ' iterate through all controls
                For Each oControl In oForm.Controls
                    ' The form's current colour is passed before the form itself is recoloured
                    ' below. Children still showing that colour are the ones treated as
                    ' unstyled and given the theme colour.
                    ApplyTheme(oControl, _
                        oForm.BackColor, _
                        oThemeBackcolor, _
                        oThemeHeaderBackColor, _
                        eButtonTheme)
                Next

                'Apply the form theme
                oForm.BackColor = oThemeBackcolor
            End If
        Catch
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Apply theme to the control
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub ApplyTheme(ByVal oControl As System.Windows.Forms.Control, _
                            ByVal oOriginalBackcolor As System.Drawing.Color, _
                            ByVal oThemeBackcolor As System.Drawing.Color, _
                            ByVal oThemeHeaderBackColor As System.Drawing.Color, _
                            ByVal eButtonTheme As Sender.ButtonTheme)

        Dim oOriginalHeaderBackColor As System.Drawing.Color
        Dim oChildOriginalBackColor As System.Drawing.Color
        Dim oChildControl As Control
        Try
            If Not oControl Is Nothing Then
                Dim eButtonColor As DevComponents.DotNetBar.eButtonColor = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
                Dim eOfficeStyle As DevComponents.DotNetBar.eDotNetBarStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007


                ' Transparent marks "no header colour captured yet". It is filled in only when
                ' this control is the header panel, and is read when walking this control's
                ' children.
                oOriginalHeaderBackColor = Color.Transparent
                ' first apply theme based on the theme-aware controls
                Select Case eButtonTheme
                    Case Sender.ButtonTheme.Blue
                        eButtonColor = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
                    Case Sender.ButtonTheme.Gray
                        eOfficeStyle = DevComponents.DotNetBar.eDotNetBarStyle.OfficeXP
                    Case Sender.ButtonTheme.Orange
                        eButtonColor = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
                End Select

                ' apply the main Form theme
                If oThemeBackcolor <> Color.Transparent Then
                    ' Only controls still showing the form's original colour are recoloured,
                    ' so explicitly coloured controls keep their colour. A Transparent theme
                    ' colour leaves all of them unchanged.
                    If oControl.BackColor = oOriginalBackcolor Then
                        oControl.BackColor = oThemeBackcolor
                    End If
                End If

                ' if groupbox, apply the border colors
                Select Case True
                    ' Select Case True runs only the first matching branch, so a control is
                    ' handled by at most one of these cases.
                    Case TypeOf oControl Is Panel
                        If TypeOf oControl Is DevComponents.DotNetBar.Controls.GroupPanel Then
                            With CType(oControl, DevComponents.DotNetBar.Controls.GroupPanel).Style
                                If .BackColor = oOriginalBackcolor Then
                                    .BackColor = oThemeBackcolor
                                End If
                                If .BackColor2 = oOriginalBackcolor Then
                                    .BackColor2 = oThemeBackcolor
                                End If
                                ' Group panel text is forced to black whatever theme is
                                ' chosen.
                                .TextColor = Color.Black
                            End With
                        Else
                            ' if panel header
                            If oThemeHeaderBackColor <> Color.Transparent Then
                                ' The header is found only by this name, compared
                                ' case-insensitively. A panel with any other name gets no
                                ' header colour.
                                If String.Compare(oControl.Name, "pnlHeader", True) = 0 Then
                                    If oOriginalHeaderBackColor = Color.Transparent Then
                                        oOriginalHeaderBackColor = oControl.BackColor
                                    End If
                                    oControl.BackColor = oThemeHeaderBackColor
                                End If
                            End If
                        End If
                    Case TypeOf oControl Is DevComponents.DotNetBar.ButtonX
                        With CType(oControl, DevComponents.DotNetBar.ButtonX)
                            .ColorTable = eButtonColor
                            .Style = eOfficeStyle
                            ' Only the Gray theme, which selects OfficeXP, leaves these
                            ' buttons theme-aware.
                            .ThemeAware = (eOfficeStyle = DevComponents.DotNetBar.eDotNetBarStyle.OfficeXP)
                        End With
                    Case TypeOf oControl Is TabControl
                        If oThemeBackcolor <> Color.Transparent Then
                            ' set the dialog and the theme colors
                            Dim oTab As TabPage
                            For Each oTab In CType(oControl, TabControl).TabPages
                                ' Tab pages are also reached by the child recursion below.
                                ' Both passes use the same rule: recolour only if the page
                                ' still shows the form's original colour.
                                If oTab.BackColor = oOriginalBackcolor Then
                                    oTab.BackColor = oThemeBackcolor
                                End If
                            Next
                        End If
                End Select

                ' recurse through all child controls
                If oControl.HasChildren Then
                    For Each oChildControl In oControl.Controls
                        ' The colour is read before the recursive call can change it, so the
                        ' header check below compares against the child's pre-theme colour.
                        oChildOriginalBackColor = oChildControl.BackColor
                        ' The form's original colour is passed at every depth, not this
                        ' parent's colour, so all levels are matched against that one colour.
                        ApplyTheme(oChildControl, _
                                oOriginalBackcolor, _
                                oThemeBackcolor, _
                                oThemeHeaderBackColor, _
                                eButtonTheme)
                        ' adjust backcolors based on the parent controls
                        If oOriginalHeaderBackColor <> Color.Transparent Then
                            If (oThemeHeaderBackColor <> Color.Transparent) Then
                                If oChildOriginalBackColor = oOriginalHeaderBackColor Then
                                    ' Children that showed the old header colour take the new
                                    ' header colour, overriding whatever the recursive call
                                    ' just set.
                                    oChildControl.BackColor = oThemeHeaderBackColor
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Catch
        End Try
    End Sub

End Module

''' <summary>
''' The COM-visible entry: opens the send wizard and hands back what the user set up in it.
''' </summary>
<ComClass(Sender.ClassId, Sender.InterfaceId, Sender.EventsId)> _
Public NotInheritable Class Sender

    Public Const ClassId As String = "3848FB9D-D3AF-4967-AB40-37B2CC08B2C3"
    Public Const InterfaceId As String = "2E32E57B-84EE-4785-9F88-CC999F1CE884"
    Public Const EventsId As String = "5F21D089-E295-40DC-8F4E-8C34C4A4371A"

    Public Enum ButtonTheme
        [Default]
        Blue
        Orange
        Gray
    End Enum

    Private WithEvents wizard As frmSendWizard
    Private oEmailMessage As EmailMessage
    Private oFTPSession As FTPSession

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property ThemeBackColor As Color = Color.Transparent
    Public Property ThemeHeaderBackColor As Color = Color.Transparent
    Public Property Theme As ButtonTheme

    Public ReadOnly Property EmailMessage() As EmailMessage
        Get
            Return oEmailMessage
        End Get
    End Property

    Public ReadOnly Property FTPSession() As FTPSession
        Get
            Return oFTPSession
        End Get
    End Property

    ''' <summary>
    ''' Shows the wizard (with the configuration file, when one is given); True when the user
    ''' confirmed it, then EmailMessage and FTPSession hold what the active parts built.
    ''' </summary>
    Public Function ShowWizard(Optional ByVal sConfigFile As String = Nothing) As Boolean
        oEmailMessage = Nothing
        oFTPSession = Nothing
        wizard = New frmSendWizard
        Try
            wizard_LoadDefaults()
            If Not String.IsNullOrEmpty(sConfigFile) Then wizard.LoadConfig(sConfigFile)
            InheritTheme(wizard, ThemeBackColor, ThemeHeaderBackColor, Theme)
            If wizard.ShowDialog() <> DialogResult.OK Then Return False
            If wizard.chkUseEmailNotification.Checked Then oEmailMessage = wizard.GetEmailMessage()
            If wizard.chkUseFTP.Checked Then oFTPSession = wizard.GetFTPSession()
            Return True
        Finally
            wizard.Dispose()
        End Try
    End Function

    Private Sub wizard_LoadDefaults() Handles wizard.LoadDefaults
        wizard.IntegerInputPort.Value = 25
        wizard.IntegerInputThrottleRate.Value = 500
        wizard.cbTransferType.SelectedIndex = 0
        wizard.cbFileExistsAction.SelectedIndex = 0
    End Sub

End Class
