Namespace FtpUtility
Partial Class FtpUtilityConfigForm
    Inherits DevComponents.DotNetBar.Office2007Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FtpUtilityConfigForm))
        Me.lblHeader = New System.Windows.Forms.Label
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.pbxIcon1 = New System.Windows.Forms.PictureBox
        Me.pbxIcon2 = New System.Windows.Forms.PictureBox
        Me.lblSubHeader = New System.Windows.Forms.Label
        Me.pbxIcon3 = New System.Windows.Forms.PictureBox
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip
        Me.optLocalSystemUser = New System.Windows.Forms.RadioButton
        Me.txtServiceUsername = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtServicePassword = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.optSpecifiedUser = New System.Windows.Forms.RadioButton
        Me.lstFTPSites = New System.Windows.Forms.ListBox
        Me.ctxSiteActivate = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mniEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mniDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mniSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mniActivate = New System.Windows.Forms.ToolStripMenuItem
        Me.mniSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mniTestConnectivity = New System.Windows.Forms.ToolStripMenuItem
        Me.gpnConnections = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cmdAddFTPSite = New DevComponents.DotNetBar.ButtonX
        Me.cmdEditProperties = New DevComponents.DotNetBar.ButtonX
        Me.cmdTestConnection = New DevComponents.DotNetBar.ButtonX
        Me.cmdDeleteFTPSite = New DevComponents.DotNetBar.ButtonX
        Me.cmdActivateConnection = New DevComponents.DotNetBar.ButtonX
        Me.gpnServiceControl = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.gpnStartupOptions = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.cmdApplyServiceStartup = New DevComponents.DotNetBar.ButtonX
        Me.cboStartupType = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.lblStartupType = New System.Windows.Forms.Label
        Me.gpnLoggingOptions = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.chkLogServiceStatus = New System.Windows.Forms.CheckBox
        Me.chkLogErrors = New System.Windows.Forms.CheckBox
        Me.chkLogMessages = New System.Windows.Forms.CheckBox
        Me.gpnAccountOptions = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.lblServicePassword = New System.Windows.Forms.Label
        Me.lblServiceUsername = New System.Windows.Forms.Label
        Me.lblConfigDirty = New System.Windows.Forms.Label
        Me.cmdStartService = New DevComponents.DotNetBar.ButtonX
        Me.pnlBody = New System.Windows.Forms.Panel
        Me.cmdClose = New DevComponents.DotNetBar.ButtonX
        Me.imlContextMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.SuperTooltip2 = New DevComponents.DotNetBar.SuperTooltip
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblServiceStatusHeader = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblServiceStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.SuperTooltip3 = New DevComponents.DotNetBar.SuperTooltip
        Me.pnlHeader.SuspendLayout()
        CType(Me.pbxIcon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxIcon2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxIcon3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxSiteActivate.SuspendLayout()
        Me.gpnConnections.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gpnServiceControl.SuspendLayout()
        Me.gpnStartupOptions.SuspendLayout()
        Me.gpnLoggingOptions.SuspendLayout()
        Me.gpnAccountOptions.SuspendLayout()
        Me.pnlBody.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        resources.ApplyResources(Me.lblHeader, "lblHeader")
        Me.lblHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(11, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.lblHeader.Name = "lblHeader"
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.White
        Me.pnlHeader.Controls.Add(Me.pbxIcon1)
        Me.pnlHeader.Controls.Add(Me.pbxIcon2)
        Me.pnlHeader.Controls.Add(Me.lblSubHeader)
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Controls.Add(Me.pbxIcon3)
        resources.ApplyResources(Me.pnlHeader, "pnlHeader")
        Me.pnlHeader.Name = "pnlHeader"
        '
        'pbxIcon1
        '
        resources.ApplyResources(Me.pbxIcon1, "pbxIcon1")
        Me.pbxIcon1.Name = "pbxIcon1"
        Me.pbxIcon1.TabStop = False
        '
        'pbxIcon2
        '
        resources.ApplyResources(Me.pbxIcon2, "pbxIcon2")
        Me.pbxIcon2.Name = "pbxIcon2"
        Me.pbxIcon2.TabStop = False
        '
        'lblSubHeader
        '
        resources.ApplyResources(Me.lblSubHeader, "lblSubHeader")
        Me.lblSubHeader.Name = "lblSubHeader"
        '
        'pbxIcon3
        '
        resources.ApplyResources(Me.pbxIcon3, "pbxIcon3")
        Me.pbxIcon3.Name = "pbxIcon3"
        Me.pbxIcon3.TabStop = False
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.SuperTooltip1.TooltipDuration = 5
        '
        'optLocalSystemUser
        '
        Me.optLocalSystemUser.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.optLocalSystemUser, "optLocalSystemUser")
        Me.optLocalSystemUser.Name = "optLocalSystemUser"
        Me.SuperTooltip2.SetSuperTooltip(Me.optLocalSystemUser, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("optLocalSystemUser.SuperTooltip"), resources.GetString("optLocalSystemUser.SuperTooltip1"), resources.GetString("optLocalSystemUser.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("optLocalSystemUser.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        Me.optLocalSystemUser.TabStop = True
        Me.optLocalSystemUser.UseVisualStyleBackColor = False
        '
        'txtServiceUsername
        '
        '
        '
        '
        Me.txtServiceUsername.Border.BorderBottomWidth = 1
        Me.txtServiceUsername.Border.BorderLeftWidth = 1
        Me.txtServiceUsername.Border.BorderRightWidth = 1
        Me.txtServiceUsername.Border.BorderTopWidth = 1
        Me.txtServiceUsername.Border.Class = "TextBoxBorder"
        resources.ApplyResources(Me.txtServiceUsername, "txtServiceUsername")
        Me.txtServiceUsername.Name = "txtServiceUsername"
        Me.SuperTooltip2.SetSuperTooltip(Me.txtServiceUsername, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("txtServiceUsername.SuperTooltip"), resources.GetString("txtServiceUsername.SuperTooltip1"), resources.GetString("txtServiceUsername.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("txtServiceUsername.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        '
        'txtServicePassword
        '
        '
        '
        '
        Me.txtServicePassword.Border.Class = "TextBoxBorder"
        resources.ApplyResources(Me.txtServicePassword, "txtServicePassword")
        Me.txtServicePassword.Name = "txtServicePassword"
        Me.SuperTooltip2.SetSuperTooltip(Me.txtServicePassword, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("txtServicePassword.SuperTooltip"), resources.GetString("txtServicePassword.SuperTooltip1"), resources.GetString("txtServicePassword.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("txtServicePassword.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        Me.txtServicePassword.UseSystemPasswordChar = True
        '
        'optSpecifiedUser
        '
        Me.optSpecifiedUser.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.optSpecifiedUser, "optSpecifiedUser")
        Me.optSpecifiedUser.Name = "optSpecifiedUser"
        Me.SuperTooltip2.SetSuperTooltip(Me.optSpecifiedUser, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("optSpecifiedUser.SuperTooltip"), resources.GetString("optSpecifiedUser.SuperTooltip1"), resources.GetString("optSpecifiedUser.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("optSpecifiedUser.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        Me.optSpecifiedUser.TabStop = True
        Me.optSpecifiedUser.UseVisualStyleBackColor = False
        '
        'lstFTPSites
        '
        Me.lstFTPSites.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lstFTPSites.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.lstFTPSites, 6)
        Me.lstFTPSites.FormattingEnabled = True
        resources.ApplyResources(Me.lstFTPSites, "lstFTPSites")
        Me.lstFTPSites.Name = "lstFTPSites"
        '
        'ctxSiteActivate
        '
        Me.ctxSiteActivate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ctxSiteActivate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniEdit, Me.mniDelete, Me.mniSeparator1, Me.mniActivate, Me.mniSeparator2, Me.mniTestConnectivity})
        Me.ctxSiteActivate.Name = "ContextMenuStrip1"
        Me.ctxSiteActivate.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        resources.ApplyResources(Me.ctxSiteActivate, "mnuSiteActivate")
        '
        'mniEdit
        '
        Me.mniEdit.Name = "mniEdit"
        resources.ApplyResources(Me.mniEdit, "mniEdit")
        '
        'mniDelete
        '
        Me.mniDelete.Name = "mniDelete"
        resources.ApplyResources(Me.mniDelete, "mniDelete")
        '
        'mniSeparator1
        '
        Me.mniSeparator1.Name = "mniSeparator1"
        resources.ApplyResources(Me.mniSeparator1, "mniSeparator1")
        '
        'mniActivate
        '
        Me.mniActivate.Name = "mniActivate"
        resources.ApplyResources(Me.mniActivate, "mniActivate")
        '
        'mniSeparator2
        '
        Me.mniSeparator2.Name = "mniSeparator2"
        resources.ApplyResources(Me.mniSeparator2, "mniSeparator2")
        '
        'mniTestConnectivity
        '
        Me.mniTestConnectivity.Name = "mniTestConnectivity"
        resources.ApplyResources(Me.mniTestConnectivity, "mniTestConnectivity")
        '
        'gpnConnections
        '
        Me.gpnConnections.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.gpnConnections.CanvasColor = System.Drawing.SystemColors.Control
        Me.gpnConnections.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gpnConnections.Controls.Add(Me.TableLayoutPanel1)
        Me.gpnConnections.DrawTitleBox = False
        resources.ApplyResources(Me.gpnConnections, "gpnConnections")
        Me.gpnConnections.Name = "gpnConnections"
        '
        '
        '
        Me.gpnConnections.Style.BackColor = System.Drawing.Color.WhiteSmoke
        Me.gpnConnections.Style.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.gpnConnections.Style.BackColorGradientAngle = 90
        Me.gpnConnections.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnConnections.Style.BorderBottomWidth = 1
        Me.gpnConnections.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gpnConnections.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnConnections.Style.BorderLeftWidth = 1
        Me.gpnConnections.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnConnections.Style.BorderRightWidth = 1
        Me.gpnConnections.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnConnections.Style.BorderTopWidth = 1
        Me.gpnConnections.Style.CornerDiameter = 4
        Me.gpnConnections.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gpnConnections.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.cmdAddFTPSite, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lstFTPSites, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdEditProperties, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdTestConnection, 5, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdDeleteFTPSite, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdActivateConnection, 4, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'cmdAddFTPSite
        '
        Me.cmdAddFTPSite.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        resources.ApplyResources(Me.cmdAddFTPSite, "cmdAddFTPSite")
        Me.cmdAddFTPSite.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cmdAddFTPSite.Name = "cmdAddFTPSite"
        Me.SuperTooltip2.SetSuperTooltip(Me.cmdAddFTPSite, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("cmdAddFTPSite.SuperTooltip"), resources.GetString("cmdAddFTPSite.SuperTooltip1"), resources.GetString("cmdAddFTPSite.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("cmdAddFTPSite.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        '
        'cmdEditProperties
        '
        Me.cmdEditProperties.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        resources.ApplyResources(Me.cmdEditProperties, "cmdEditProperties")
        Me.cmdEditProperties.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cmdEditProperties.Name = "cmdEditProperties"
        Me.SuperTooltip2.SetSuperTooltip(Me.cmdEditProperties, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("cmdEditProperties.SuperTooltip"), resources.GetString("cmdEditProperties.SuperTooltip1"), resources.GetString("cmdEditProperties.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("cmdEditProperties.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        '
        'cmdTestConnection
        '
        Me.cmdTestConnection.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        resources.ApplyResources(Me.cmdTestConnection, "cmdTestConnection")
        Me.cmdTestConnection.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cmdTestConnection.Name = "cmdTestConnection"
        Me.SuperTooltip2.SetSuperTooltip(Me.cmdTestConnection, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("cmdTestConnection.SuperTooltip"), resources.GetString("cmdTestConnection.SuperTooltip1"), resources.GetString("cmdTestConnection.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("cmdTestConnection.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        '
        'cmdDeleteFTPSite
        '
        Me.cmdDeleteFTPSite.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        resources.ApplyResources(Me.cmdDeleteFTPSite, "cmdDeleteFTPSite")
        Me.cmdDeleteFTPSite.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cmdDeleteFTPSite.Name = "cmdDeleteFTPSite"
        Me.SuperTooltip2.SetSuperTooltip(Me.cmdDeleteFTPSite, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("cmdDeleteFTPSite.SuperTooltip"), resources.GetString("cmdDeleteFTPSite.SuperTooltip1"), resources.GetString("cmdDeleteFTPSite.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("cmdDeleteFTPSite.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        '
        'cmdActivateConnection
        '
        Me.cmdActivateConnection.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        resources.ApplyResources(Me.cmdActivateConnection, "cmdActivateConnection")
        Me.cmdActivateConnection.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cmdActivateConnection.Name = "cmdActivateConnection"
        '
        'gpnServiceControl
        '
        Me.gpnServiceControl.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.gpnServiceControl.CanvasColor = System.Drawing.SystemColors.Control
        Me.gpnServiceControl.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gpnServiceControl.Controls.Add(Me.gpnStartupOptions)
        Me.gpnServiceControl.Controls.Add(Me.gpnLoggingOptions)
        Me.gpnServiceControl.Controls.Add(Me.gpnAccountOptions)
        Me.gpnServiceControl.Controls.Add(Me.lblConfigDirty)
        Me.gpnServiceControl.Controls.Add(Me.cmdStartService)
        Me.gpnServiceControl.DrawTitleBox = False
        resources.ApplyResources(Me.gpnServiceControl, "gpnServiceControl")
        Me.gpnServiceControl.Name = "gpnServiceControl"
        '
        '
        '
        Me.gpnServiceControl.Style.BackColor = System.Drawing.Color.WhiteSmoke
        Me.gpnServiceControl.Style.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.gpnServiceControl.Style.BackColorGradientAngle = 90
        Me.gpnServiceControl.Style.BackColorGradientType = DevComponents.DotNetBar.eGradientType.Radial
        Me.gpnServiceControl.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnServiceControl.Style.BorderBottomWidth = 1
        Me.gpnServiceControl.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gpnServiceControl.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnServiceControl.Style.BorderLeftWidth = 1
        Me.gpnServiceControl.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnServiceControl.Style.BorderRightWidth = 1
        Me.gpnServiceControl.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnServiceControl.Style.BorderTopWidth = 1
        Me.gpnServiceControl.Style.CornerDiameter = 4
        Me.gpnServiceControl.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gpnServiceControl.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        '
        'gpnStartupOptions
        '
        '
        '
        '
        Me.gpnStartupOptions.CanvasColor = System.Drawing.SystemColors.Control
        Me.gpnStartupOptions.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gpnStartupOptions.Controls.Add(Me.cmdApplyServiceStartup)
        Me.gpnStartupOptions.Controls.Add(Me.cboStartupType)
        Me.gpnStartupOptions.Controls.Add(Me.lblStartupType)
        Me.gpnStartupOptions.DrawTitleBox = False
        resources.ApplyResources(Me.gpnStartupOptions, "gpnStartupOptions")
        Me.gpnStartupOptions.Name = "gpnStartupOptions"
        '
        '
        '
        Me.gpnStartupOptions.Style.BackColor = System.Drawing.Color.WhiteSmoke
        Me.gpnStartupOptions.Style.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.gpnStartupOptions.Style.BackColorGradientAngle = 90
        Me.gpnStartupOptions.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnStartupOptions.Style.BorderBottomWidth = 1
        Me.gpnStartupOptions.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gpnStartupOptions.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnStartupOptions.Style.BorderLeftWidth = 1
        Me.gpnStartupOptions.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnStartupOptions.Style.BorderRightWidth = 1
        Me.gpnStartupOptions.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnStartupOptions.Style.BorderTopWidth = 1
        Me.gpnStartupOptions.Style.CornerDiameter = 4
        Me.gpnStartupOptions.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gpnStartupOptions.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        '
        'cmdApplyServiceStartup
        '
        Me.cmdApplyServiceStartup.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdApplyServiceStartup.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.cmdApplyServiceStartup, "cmdApplyServiceStartup")
        Me.cmdApplyServiceStartup.Name = "cmdApplyServiceStartup"
        Me.SuperTooltip2.SetSuperTooltip(Me.cmdApplyServiceStartup, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("cmdApplyServiceStartup.SuperTooltip"), resources.GetString("cmdApplyServiceStartup.SuperTooltip1"), resources.GetString("cmdApplyServiceStartup.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("cmdApplyServiceStartup.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        '
        'cboStartupType
        '
        Me.cboStartupType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboStartupType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStartupType.FormattingEnabled = True
        resources.ApplyResources(Me.cboStartupType, "cboStartupType")
        Me.cboStartupType.Name = "cboStartupType"
        Me.SuperTooltip2.SetSuperTooltip(Me.cboStartupType, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("cboStartupType.SuperTooltip"), resources.GetString("cboStartupType.SuperTooltip1"), resources.GetString("cboStartupType.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("cboStartupType.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        '
        'lblStartupType
        '
        resources.ApplyResources(Me.lblStartupType, "lblStartupType")
        Me.lblStartupType.Name = "lblStartupType"
        '
        'gpnLoggingOptions
        '
        Me.gpnLoggingOptions.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.gpnLoggingOptions.CanvasColor = System.Drawing.SystemColors.Control
        Me.gpnLoggingOptions.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gpnLoggingOptions.Controls.Add(Me.chkLogServiceStatus)
        Me.gpnLoggingOptions.Controls.Add(Me.chkLogErrors)
        Me.gpnLoggingOptions.Controls.Add(Me.chkLogMessages)
        Me.gpnLoggingOptions.DrawTitleBox = False
        resources.ApplyResources(Me.gpnLoggingOptions, "gpnLoggingOptions")
        Me.gpnLoggingOptions.Name = "gpnLoggingOptions"
        '
        '
        '
        Me.gpnLoggingOptions.Style.BackColor = System.Drawing.Color.WhiteSmoke
        Me.gpnLoggingOptions.Style.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.gpnLoggingOptions.Style.BackColorGradientAngle = 90
        Me.gpnLoggingOptions.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnLoggingOptions.Style.BorderBottomWidth = 1
        Me.gpnLoggingOptions.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gpnLoggingOptions.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnLoggingOptions.Style.BorderLeftWidth = 1
        Me.gpnLoggingOptions.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnLoggingOptions.Style.BorderRightWidth = 1
        Me.gpnLoggingOptions.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnLoggingOptions.Style.BorderTopWidth = 1
        Me.gpnLoggingOptions.Style.CornerDiameter = 4
        Me.gpnLoggingOptions.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gpnLoggingOptions.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        '
        'chkLogServiceStatus
        '
        Me.chkLogServiceStatus.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.chkLogServiceStatus, "chkLogServiceStatus")
        Me.chkLogServiceStatus.Name = "chkLogServiceStatus"
        Me.SuperTooltip2.SetSuperTooltip(Me.chkLogServiceStatus, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("chkLogServiceStatus.SuperTooltip"), resources.GetString("chkLogServiceStatus.SuperTooltip1"), resources.GetString("chkLogServiceStatus.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("chkLogServiceStatus.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        Me.chkLogServiceStatus.UseVisualStyleBackColor = False
        '
        'chkLogErrors
        '
        Me.chkLogErrors.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.chkLogErrors, "chkLogErrors")
        Me.chkLogErrors.Name = "chkLogErrors"
        Me.SuperTooltip2.SetSuperTooltip(Me.chkLogErrors, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("chkLogErrors.SuperTooltip"), resources.GetString("chkLogErrors.SuperTooltip1"), resources.GetString("chkLogErrors.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("chkLogErrors.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        Me.chkLogErrors.UseVisualStyleBackColor = False
        '
        'chkLogMessages
        '
        Me.chkLogMessages.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.chkLogMessages, "chkLogMessages")
        Me.chkLogMessages.Name = "chkLogMessages"
        Me.SuperTooltip2.SetSuperTooltip(Me.chkLogMessages, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("chkLogMessages.SuperTooltip"), resources.GetString("chkLogMessages.SuperTooltip1"), resources.GetString("chkLogMessages.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("chkLogMessages.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        Me.chkLogMessages.UseVisualStyleBackColor = False
        '
        'gpnAccountOptions
        '
        Me.gpnAccountOptions.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.gpnAccountOptions.CanvasColor = System.Drawing.SystemColors.Control
        Me.gpnAccountOptions.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gpnAccountOptions.Controls.Add(Me.lblServicePassword)
        Me.gpnAccountOptions.Controls.Add(Me.lblServiceUsername)
        Me.gpnAccountOptions.Controls.Add(Me.optLocalSystemUser)
        Me.gpnAccountOptions.Controls.Add(Me.optSpecifiedUser)
        Me.gpnAccountOptions.Controls.Add(Me.txtServiceUsername)
        Me.gpnAccountOptions.Controls.Add(Me.txtServicePassword)
        Me.gpnAccountOptions.DrawTitleBox = False
        resources.ApplyResources(Me.gpnAccountOptions, "gpnAccountOptions")
        Me.gpnAccountOptions.Name = "gpnAccountOptions"
        '
        '
        '
        Me.gpnAccountOptions.Style.BackColor = System.Drawing.Color.WhiteSmoke
        Me.gpnAccountOptions.Style.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.gpnAccountOptions.Style.BackColorGradientAngle = 90
        Me.gpnAccountOptions.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnAccountOptions.Style.BorderBottomWidth = 1
        Me.gpnAccountOptions.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gpnAccountOptions.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnAccountOptions.Style.BorderLeftWidth = 1
        Me.gpnAccountOptions.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnAccountOptions.Style.BorderRightWidth = 1
        Me.gpnAccountOptions.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gpnAccountOptions.Style.BorderTopWidth = 1
        Me.gpnAccountOptions.Style.CornerDiameter = 4
        Me.gpnAccountOptions.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gpnAccountOptions.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        '
        'lblServicePassword
        '
        Me.lblServicePassword.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblServicePassword, "lblServicePassword")
        Me.lblServicePassword.Name = "lblServicePassword"
        '
        'lblServiceUsername
        '
        Me.lblServiceUsername.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblServiceUsername, "lblServiceUsername")
        Me.lblServiceUsername.Name = "lblServiceUsername"
        '
        'lblConfigDirty
        '
        Me.lblConfigDirty.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblConfigDirty, "lblConfigDirty")
        Me.lblConfigDirty.ForeColor = System.Drawing.Color.Red
        Me.lblConfigDirty.Name = "lblConfigDirty"
        '
        'cmdStartService
        '
        Me.cmdStartService.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdStartService.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.cmdStartService, "cmdStartService")
        Me.cmdStartService.Name = "cmdStartService"
        '
        'pnlBody
        '
        Me.pnlBody.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlBody.Controls.Add(Me.cmdClose)
        Me.pnlBody.Controls.Add(Me.gpnServiceControl)
        Me.pnlBody.Controls.Add(Me.gpnConnections)
        resources.ApplyResources(Me.pnlBody, "pnlBody")
        Me.pnlBody.Name = "pnlBody"
        '
        'cmdClose
        '
        Me.cmdClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.Name = "cmdClose"
        Me.SuperTooltip2.SetSuperTooltip(Me.cmdClose, New DevComponents.DotNetBar.SuperTooltipInfo(resources.GetString("cmdClose.SuperTooltip"), resources.GetString("cmdClose.SuperTooltip1"), resources.GetString("cmdClose.SuperTooltip2"), Nothing, Nothing, CType(resources.GetObject("cmdClose.SuperTooltip3"), DevComponents.DotNetBar.eTooltipColor)))
        '
        'imlContextMenu
        '
        Me.imlContextMenu.ImageStream = CType(resources.GetObject("imlContextMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlContextMenu.TransparentColor = System.Drawing.Color.Transparent
        Me.imlContextMenu.Images.SetKeyName(0, "Edit Pen.gif")
        Me.imlContextMenu.Images.SetKeyName(1, "Delete.gif")
        Me.imlContextMenu.Images.SetKeyName(2, "Navigation Media Play.gif")
        Me.imlContextMenu.Images.SetKeyName(3, "Symbol Stop.gif")
        Me.imlContextMenu.Images.SetKeyName(4, "TransferIn.gif")
        '
        'SuperTooltip2
        '
        Me.SuperTooltip2.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblServiceStatusHeader, Me.lblServiceStatus})
        resources.ApplyResources(Me.StatusStrip1, "stbServiceStatus")
        Me.StatusStrip1.Name = "stbServiceStatus"
        Me.StatusStrip1.SizingGrip = False
        '
        'lblServiceStatusHeader
        '
        Me.lblServiceStatusHeader.Name = "lblServiceStatusHeader"
        resources.ApplyResources(Me.lblServiceStatusHeader, "lblServiceStatusHeader")
        '
        'lblServiceStatus
        '
        Me.lblServiceStatus.Name = "lblServiceStatus"
        resources.ApplyResources(Me.lblServiceStatus, "lblServiceStatus")
        '
        'SuperTooltip3
        '
        Me.SuperTooltip3.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        '
        'FtpUtilityConfigForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlHeader)
        Me.DoubleBuffered = True
        Me.FlattenMDIBorder = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFTPUtilityConfig"
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.pbxIcon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxIcon2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxIcon3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxSiteActivate.ResumeLayout(False)
        Me.gpnConnections.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gpnServiceControl.ResumeLayout(False)
        Me.gpnStartupOptions.ResumeLayout(False)
        Me.gpnLoggingOptions.ResumeLayout(False)
        Me.gpnAccountOptions.ResumeLayout(False)
        Me.pnlBody.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
