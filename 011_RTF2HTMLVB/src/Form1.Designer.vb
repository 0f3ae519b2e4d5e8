<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.colourToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.alignCenterToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.alignLeftToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.italicToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.boldToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.underlineToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.copyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.cutToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.pasteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.alignRightToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.bulletsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.toolStrip1 = New System.Windows.Forms.ToolStrip
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.CutToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.CopyToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.PasteToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.chkXHTML = New System.Windows.Forms.CheckBox
        Me.dlgRTFDialogsOpen = New System.Windows.Forms.OpenFileDialog
        Me.cmdload = New System.Windows.Forms.Button
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.cmdsave = New System.Windows.Forms.Button
        Me.cmdrtf = New System.Windows.Forms.Button
        Me.web1 = New System.Windows.Forms.WebBrowser
        Me.label1 = New System.Windows.Forms.Label
        Me.dlgRTFDialogsSave = New System.Windows.Forms.SaveFileDialog
        Me.rtf2 = New System.Windows.Forms.RichTextBox
        Me.dlgRTFDialogsColor = New System.Windows.Forms.ColorDialog
        Me.cmdRTFPlain = New System.Windows.Forms.Button
        Me.cmdPlain = New System.Windows.Forms.Button
        Me.cmdview = New System.Windows.Forms.Button
        Me.cmdHTML = New System.Windows.Forms.Button
        Me.chkCleanHTML = New System.Windows.Forms.CheckBox
        Me.rtf1 = New System.Windows.Forms.RichTextBox
        Me.cmdBack = New System.Windows.Forms.Button
        Me.cmbsize = New System.Windows.Forms.ComboBox
        Me.cmbfont = New System.Windows.Forms.ComboBox
        Me.toolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'colourToolStripButton
        '
        Me.colourToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.colourToolStripButton.Image = CType(resources.GetObject("colourToolStripButton.Image"), System.Drawing.Image)
        Me.colourToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.colourToolStripButton.Name = "colourToolStripButton"
        Me.colourToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.colourToolStripButton.Text = "toolStripButton4"
        Me.colourToolStripButton.ToolTipText = "Colour"
        '
        'alignCenterToolStripButton
        '
        Me.alignCenterToolStripButton.CheckOnClick = True
        Me.alignCenterToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.alignCenterToolStripButton.Image = CType(resources.GetObject("alignCenterToolStripButton.Image"), System.Drawing.Image)
        Me.alignCenterToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.alignCenterToolStripButton.Name = "alignCenterToolStripButton"
        Me.alignCenterToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.alignCenterToolStripButton.Text = "toolStripButton2"
        Me.alignCenterToolStripButton.ToolTipText = "Align Center"
        '
        'alignLeftToolStripButton
        '
        Me.alignLeftToolStripButton.CheckOnClick = True
        Me.alignLeftToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.alignLeftToolStripButton.Image = CType(resources.GetObject("alignLeftToolStripButton.Image"), System.Drawing.Image)
        Me.alignLeftToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.alignLeftToolStripButton.Name = "alignLeftToolStripButton"
        Me.alignLeftToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.alignLeftToolStripButton.Text = "toolStripButton3"
        Me.alignLeftToolStripButton.ToolTipText = "Align Left"
        '
        'italicToolStripButton
        '
        Me.italicToolStripButton.CheckOnClick = True
        Me.italicToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.italicToolStripButton.Image = CType(resources.GetObject("italicToolStripButton.Image"), System.Drawing.Image)
        Me.italicToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.italicToolStripButton.Name = "italicToolStripButton"
        Me.italicToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.italicToolStripButton.Text = "toolStripButton2"
        Me.italicToolStripButton.ToolTipText = "Italic"
        '
        'boldToolStripButton
        '
        Me.boldToolStripButton.CheckOnClick = True
        Me.boldToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.boldToolStripButton.Image = CType(resources.GetObject("boldToolStripButton.Image"), System.Drawing.Image)
        Me.boldToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.boldToolStripButton.Name = "boldToolStripButton"
        Me.boldToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.boldToolStripButton.Text = "toolStripButton3"
        Me.boldToolStripButton.ToolTipText = "Bold"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'underlineToolStripButton
        '
        Me.underlineToolStripButton.CheckOnClick = True
        Me.underlineToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.underlineToolStripButton.Image = CType(resources.GetObject("underlineToolStripButton.Image"), System.Drawing.Image)
        Me.underlineToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.underlineToolStripButton.Name = "underlineToolStripButton"
        Me.underlineToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.underlineToolStripButton.Text = "toolStripButton1"
        Me.underlineToolStripButton.ToolTipText = "Underline"
        '
        'copyToolStripButton
        '
        Me.copyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.copyToolStripButton.Image = CType(resources.GetObject("copyToolStripButton.Image"), System.Drawing.Image)
        Me.copyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.copyToolStripButton.Name = "copyToolStripButton"
        Me.copyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.copyToolStripButton.Text = "&Copy"
        '
        'cutToolStripButton
        '
        Me.cutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cutToolStripButton.Image = CType(resources.GetObject("cutToolStripButton.Image"), System.Drawing.Image)
        Me.cutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cutToolStripButton.Name = "cutToolStripButton"
        Me.cutToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.cutToolStripButton.Text = "C&ut"
        '
        'pasteToolStripButton
        '
        Me.pasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.pasteToolStripButton.Image = CType(resources.GetObject("pasteToolStripButton.Image"), System.Drawing.Image)
        Me.pasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.pasteToolStripButton.Name = "pasteToolStripButton"
        Me.pasteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.pasteToolStripButton.Text = "&Paste"
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'alignRightToolStripButton
        '
        Me.alignRightToolStripButton.CheckOnClick = True
        Me.alignRightToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.alignRightToolStripButton.Image = CType(resources.GetObject("alignRightToolStripButton.Image"), System.Drawing.Image)
        Me.alignRightToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.alignRightToolStripButton.Name = "alignRightToolStripButton"
        Me.alignRightToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.alignRightToolStripButton.Text = "toolStripButton1"
        Me.alignRightToolStripButton.ToolTipText = "Align Right"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'bulletsToolStripButton
        '
        Me.bulletsToolStripButton.CheckOnClick = True
        Me.bulletsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bulletsToolStripButton.Image = CType(resources.GetObject("bulletsToolStripButton.Image"), System.Drawing.Image)
        Me.bulletsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bulletsToolStripButton.Name = "bulletsToolStripButton"
        Me.bulletsToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.bulletsToolStripButton.Text = "toolStripButton8"
        Me.bulletsToolStripButton.ToolTipText = "Bullets"
        '
        'toolStrip1
        '
        Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.boldToolStripButton, Me.italicToolStripButton, Me.underlineToolStripButton, Me.toolStripSeparator2, Me.colourToolStripButton, Me.toolStripSeparator, Me.alignLeftToolStripButton, Me.alignCenterToolStripButton, Me.alignRightToolStripButton, Me.toolStripSeparator4, Me.bulletsToolStripButton, Me.toolStripSeparator3, Me.cutToolStripButton, Me.copyToolStripButton, Me.pasteToolStripButton, Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.PrintToolStripButton, Me.toolStripSeparator1, Me.CutToolStripButton1, Me.CopyToolStripButton1, Me.PasteToolStripButton1, Me.toolStripSeparator5})
        Me.toolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.toolStrip1.Name = "toolStrip1"
        Me.toolStrip1.Size = New System.Drawing.Size(1033, 25)
        Me.toolStrip1.TabIndex = 54
        Me.toolStrip1.Text = "toolStrip1"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewToolStripButton.Text = "&New"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "&Open"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "&Save"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "&Print"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'CutToolStripButton1
        '
        Me.CutToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutToolStripButton1.Image = CType(resources.GetObject("CutToolStripButton1.Image"), System.Drawing.Image)
        Me.CutToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripButton1.Name = "CutToolStripButton1"
        Me.CutToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.CutToolStripButton1.Text = "C&ut"
        '
        'CopyToolStripButton1
        '
        Me.CopyToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton1.Image = CType(resources.GetObject("CopyToolStripButton1.Image"), System.Drawing.Image)
        Me.CopyToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton1.Name = "CopyToolStripButton1"
        Me.CopyToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.CopyToolStripButton1.Text = "&Copy"
        '
        'PasteToolStripButton1
        '
        Me.PasteToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteToolStripButton1.Image = CType(resources.GetObject("PasteToolStripButton1.Image"), System.Drawing.Image)
        Me.PasteToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripButton1.Name = "PasteToolStripButton1"
        Me.PasteToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.PasteToolStripButton1.Text = "&Paste"
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        Me.toolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'chkXHTML
        '
        Me.chkXHTML.BackColor = System.Drawing.SystemColors.Control
        Me.chkXHTML.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkXHTML.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkXHTML.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkXHTML.Location = New System.Drawing.Point(408, 49)
        Me.chkXHTML.Margin = New System.Windows.Forms.Padding(4)
        Me.chkXHTML.Name = "chkXHTML"
        Me.chkXHTML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkXHTML.Size = New System.Drawing.Size(157, 30)
        Me.chkXHTML.TabIndex = 53
        Me.chkXHTML.Text = "Produce XHTML"
        Me.chkXHTML.UseVisualStyleBackColor = False
        '
        'cmdload
        '
        Me.cmdload.BackColor = System.Drawing.SystemColors.Control
        Me.cmdload.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdload.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdload.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdload.Location = New System.Drawing.Point(628, 87)
        Me.cmdload.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdload.Name = "cmdload"
        Me.cmdload.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdload.Size = New System.Drawing.Size(88, 39)
        Me.cmdload.TabIndex = 45
        Me.cmdload.Text = "Load File"
        Me.cmdload.UseVisualStyleBackColor = True
        '
        'txtTitle
        '
        Me.txtTitle.AcceptsReturn = True
        Me.txtTitle.BackColor = System.Drawing.SystemColors.Window
        Me.txtTitle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTitle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTitle.Location = New System.Drawing.Point(53, 132)
        Me.txtTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTitle.MaxLength = 0
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTitle.Size = New System.Drawing.Size(547, 23)
        Me.txtTitle.TabIndex = 43
        Me.txtTitle.Text = "The Title of the Web Page"
        '
        'cmdsave
        '
        Me.cmdsave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdsave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdsave.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdsave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdsave.Location = New System.Drawing.Point(715, 87)
        Me.cmdsave.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdsave.Name = "cmdsave"
        Me.cmdsave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdsave.Size = New System.Drawing.Size(96, 39)
        Me.cmdsave.TabIndex = 46
        Me.cmdsave.Text = "Save As..."
        Me.cmdsave.UseVisualStyleBackColor = True
        '
        'cmdrtf
        '
        Me.cmdrtf.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdrtf.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdrtf.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdrtf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdrtf.Location = New System.Drawing.Point(11, 87)
        Me.cmdrtf.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdrtf.Name = "cmdrtf"
        Me.cmdrtf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdrtf.Size = New System.Drawing.Size(125, 39)
        Me.cmdrtf.TabIndex = 41
        Me.cmdrtf.Text = "Edit RTF"
        Me.cmdrtf.UseVisualStyleBackColor = True
        '
        'web1
        '
        Me.web1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.web1.Location = New System.Drawing.Point(5, 164)
        Me.web1.Margin = New System.Windows.Forms.Padding(4)
        Me.web1.Name = "web1"
        Me.web1.Size = New System.Drawing.Size(1019, 466)
        Me.web1.TabIndex = 42
        '
        'label1
        '
        Me.label1.BackColor = System.Drawing.SystemColors.Control
        Me.label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1.Location = New System.Drawing.Point(9, 137)
        Me.label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label1.Name = "label1"
        Me.label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.label1.Size = New System.Drawing.Size(45, 21)
        Me.label1.TabIndex = 44
        Me.label1.Text = "Title:"
        '
        'rtf2
        '
        Me.rtf2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtf2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtf2.Location = New System.Drawing.Point(5, 164)
        Me.rtf2.Margin = New System.Windows.Forms.Padding(4)
        Me.rtf2.Name = "rtf2"
        Me.rtf2.Size = New System.Drawing.Size(1017, 466)
        Me.rtf2.TabIndex = 39
        Me.rtf2.Text = "rtf2"
        '
        'cmdRTFPlain
        '
        Me.cmdRTFPlain.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRTFPlain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRTFPlain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRTFPlain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRTFPlain.Location = New System.Drawing.Point(492, 87)
        Me.cmdRTFPlain.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdRTFPlain.Name = "cmdRTFPlain"
        Me.cmdRTFPlain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRTFPlain.Size = New System.Drawing.Size(108, 39)
        Me.cmdRTFPlain.TabIndex = 51
        Me.cmdRTFPlain.Text = "RTF to Plain"
        Me.cmdRTFPlain.UseVisualStyleBackColor = True
        '
        'cmdPlain
        '
        Me.cmdPlain.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPlain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPlain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPlain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPlain.Location = New System.Drawing.Point(385, 87)
        Me.cmdPlain.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdPlain.Name = "cmdPlain"
        Me.cmdPlain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPlain.Size = New System.Drawing.Size(108, 39)
        Me.cmdPlain.TabIndex = 50
        Me.cmdPlain.Text = "Plain to HTML"
        Me.cmdPlain.UseVisualStyleBackColor = True
        '
        'cmdview
        '
        Me.cmdview.BackColor = System.Drawing.SystemColors.Control
        Me.cmdview.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdview.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdview.Location = New System.Drawing.Point(271, 87)
        Me.cmdview.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdview.Name = "cmdview"
        Me.cmdview.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdview.Size = New System.Drawing.Size(116, 39)
        Me.cmdview.TabIndex = 40
        Me.cmdview.Text = "View HTML"
        Me.cmdview.UseVisualStyleBackColor = True
        '
        'cmdHTML
        '
        Me.cmdHTML.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHTML.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHTML.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHTML.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHTML.Location = New System.Drawing.Point(135, 87)
        Me.cmdHTML.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdHTML.Name = "cmdHTML"
        Me.cmdHTML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHTML.Size = New System.Drawing.Size(137, 39)
        Me.cmdHTML.TabIndex = 38
        Me.cmdHTML.Text = "View HTML Code"
        Me.cmdHTML.UseVisualStyleBackColor = True
        '
        'chkCleanHTML
        '
        Me.chkCleanHTML.BackColor = System.Drawing.SystemColors.Control
        Me.chkCleanHTML.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCleanHTML.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCleanHTML.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCleanHTML.Location = New System.Drawing.Point(576, 49)
        Me.chkCleanHTML.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCleanHTML.Name = "chkCleanHTML"
        Me.chkCleanHTML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCleanHTML.Size = New System.Drawing.Size(181, 30)
        Me.chkCleanHTML.TabIndex = 52
        Me.chkCleanHTML.Text = "Clean HTML Output"
        Me.chkCleanHTML.UseVisualStyleBackColor = False
        Me.chkCleanHTML.Visible = False
        '
        'rtf1
        '
        Me.rtf1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtf1.BackColor = System.Drawing.Color.White
        Me.rtf1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtf1.Location = New System.Drawing.Point(5, 165)
        Me.rtf1.Margin = New System.Windows.Forms.Padding(4)
        Me.rtf1.Name = "rtf1"
        Me.rtf1.Size = New System.Drawing.Size(1017, 464)
        Me.rtf1.TabIndex = 37
        Me.rtf1.Text = ""
        '
        'cmdBack
        '
        Me.cmdBack.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBack.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBack.Location = New System.Drawing.Point(300, 49)
        Me.cmdBack.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBack.Size = New System.Drawing.Size(95, 26)
        Me.cmdBack.TabIndex = 49
        Me.cmdBack.Text = "BackColour"
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'cmbsize
        '
        Me.cmbsize.BackColor = System.Drawing.SystemColors.Window
        Me.cmbsize.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbsize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbsize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbsize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbsize.Location = New System.Drawing.Point(199, 49)
        Me.cmbsize.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbsize.Name = "cmbsize"
        Me.cmbsize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbsize.Size = New System.Drawing.Size(93, 24)
        Me.cmbsize.TabIndex = 48
        '
        'cmbfont
        '
        Me.cmbfont.BackColor = System.Drawing.SystemColors.Window
        Me.cmbfont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbfont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbfont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbfont.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbfont.Location = New System.Drawing.Point(11, 49)
        Me.cmbfont.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbfont.Name = "cmbfont"
        Me.cmbfont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbfont.Size = New System.Drawing.Size(183, 24)
        Me.cmbfont.Sorted = True
        Me.cmbfont.TabIndex = 47
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1033, 642)
        Me.Controls.Add(Me.web1)
        Me.Controls.Add(Me.toolStrip1)
        Me.Controls.Add(Me.chkXHTML)
        Me.Controls.Add(Me.cmdload)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.cmdsave)
        Me.Controls.Add(Me.cmdrtf)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.cmdRTFPlain)
        Me.Controls.Add(Me.cmdPlain)
        Me.Controls.Add(Me.cmdview)
        Me.Controls.Add(Me.cmdHTML)
        Me.Controls.Add(Me.chkCleanHTML)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.cmbsize)
        Me.Controls.Add(Me.cmbfont)
        Me.Controls.Add(Me.rtf2)
        Me.Controls.Add(Me.rtf1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Form1"
        Me.Text = "RTF-2-HTML v8 VB.NET Demo application"
        Me.toolStrip1.ResumeLayout(False)
        Me.toolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Private WithEvents colourToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents alignCenterToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents alignLeftToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents italicToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents boldToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents underlineToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents copyToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents cutToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents pasteToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents alignRightToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents bulletsToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStrip1 As System.Windows.Forms.ToolStrip
    Public WithEvents chkXHTML As System.Windows.Forms.CheckBox
    Public WithEvents dlgRTFDialogsOpen As System.Windows.Forms.OpenFileDialog
    Public WithEvents cmdload As System.Windows.Forms.Button
    Public WithEvents txtTitle As System.Windows.Forms.TextBox
    Public WithEvents cmdsave As System.Windows.Forms.Button
    Public WithEvents cmdrtf As System.Windows.Forms.Button
    Public WithEvents web1 As System.Windows.Forms.WebBrowser
    Public WithEvents label1 As System.Windows.Forms.Label
    Public WithEvents dlgRTFDialogsSave As System.Windows.Forms.SaveFileDialog
    Public WithEvents rtf2 As System.Windows.Forms.RichTextBox
    Public WithEvents dlgRTFDialogsColor As System.Windows.Forms.ColorDialog
    Public WithEvents cmdRTFPlain As System.Windows.Forms.Button
    Public WithEvents cmdPlain As System.Windows.Forms.Button
    Public WithEvents cmdview As System.Windows.Forms.Button
    Public WithEvents cmdHTML As System.Windows.Forms.Button
    Public WithEvents chkCleanHTML As System.Windows.Forms.CheckBox
    Public WithEvents rtf1 As System.Windows.Forms.RichTextBox
    Public WithEvents cmdBack As System.Windows.Forms.Button
    Public WithEvents cmbsize As System.Windows.Forms.ComboBox
    Public WithEvents cmbfont As System.Windows.Forms.ComboBox
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator5 As System.Windows.Forms.ToolStripSeparator

End Class
