Namespace FtpUtility
Partial Class FtpUtilityConfigForm

    ''' <summary>
    ''' Container for the form's components that are not controls.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Each field is Friend, so ConfigFormTests can read the controls directly, and WithEvents, so
    ''' Handles clauses can attach to them.
    ''' </summary>
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents pbxIcon1 As System.Windows.Forms.PictureBox
    Friend WithEvents pbxIcon2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblSubHeader As System.Windows.Forms.Label
    Friend WithEvents pbxIcon3 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' SuperTooltip1 to SuperTooltip3 supply the rich tooltips; SuperTooltip2 carries the Add
    ''' button's header and body text.
    ''' </summary>
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    ''' <summary>
    ''' The two radio buttons choose between the local system account and the account typed into
    ''' txtServiceUsername and txtServicePassword.
    ''' </summary>
    Friend WithEvents optLocalSystemUser As System.Windows.Forms.RadioButton
    Friend WithEvents txtServiceUsername As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtServicePassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents optSpecifiedUser As System.Windows.Forms.RadioButton
    Friend WithEvents lstFTPSites As System.Windows.Forms.ListBox
    Friend WithEvents ctxSiteActivate As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mniEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mniActivate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mniTestConnectivity As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Group panels are GroupPanel controls, whose caption colour ApplyTheme sets to black on Load.
    ''' </summary>
    Friend WithEvents gpnConnections As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' The ButtonX controls get their colour table and style from the theme passed to ApplyTheme.
    ''' </summary>
    Friend WithEvents cmdAddFTPSite As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cmdEditProperties As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cmdTestConnection As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cmdDeleteFTPSite As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cmdActivateConnection As DevComponents.DotNetBar.ButtonX
    Friend WithEvents gpnServiceControl As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents gpnStartupOptions As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents cmdApplyServiceStartup As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cboStartupType As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents lblStartupType As System.Windows.Forms.Label
    Friend WithEvents gpnLoggingOptions As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents chkLogServiceStatus As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogErrors As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogMessages As System.Windows.Forms.CheckBox
    Friend WithEvents gpnAccountOptions As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lblServicePassword As System.Windows.Forms.Label
    Friend WithEvents lblServiceUsername As System.Windows.Forms.Label
    Friend WithEvents lblConfigDirty As System.Windows.Forms.Label
    Friend WithEvents cmdStartService As DevComponents.DotNetBar.ButtonX
    Friend WithEvents pnlBody As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As DevComponents.DotNetBar.ButtonX
    ''' <summary>
    ''' Holds five images for the site context menu; the last has key "TransferIn.gif".
    ''' </summary>
    Friend WithEvents imlContextMenu As System.Windows.Forms.ImageList
    Friend WithEvents SuperTooltip2 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' Shows the fixed "Service status:" caption, followed by lblServiceStatus.
    ''' </summary>
    Friend WithEvents lblServiceStatusHeader As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblServiceStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SuperTooltip3 As DevComponents.DotNetBar.SuperTooltip

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FtpUtilityConfigForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Passing the form's own back colour and header colour keeps those colours, since
        ' ApplyTheme only repaints controls in those colours, yet the call still turns group
        ' captions black and gives buttons the Default theme's Office2007 orange look.
        ApplyTheme(Me, Me.BackColor, pnlHeader.BackColor, AltaLia.clsPublic.ButtonTheme.Default)
    End Sub

End Class
End Namespace
