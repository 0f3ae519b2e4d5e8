Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports FtpUtility
Imports Theme = AltaLia.clsPublic.ButtonTheme

Public Class ConfigFormTests

    <Fact>
    Public Sub FormOpensWithResxTextsAndAppliesThemeOnLoad()
        ' Show plus DoEvents raises Load, so ApplyTheme has run before the assertions.
        Using form As New FtpUtilityConfigForm
            form.Show()
            Application.DoEvents()
            Assert.Equal("FTP Utility Configuration", form.Text)
            Assert.Equal("FTP Sites", form.gpnConnections.Text)
            Assert.Equal("Add", form.cmdAddFTPSite.Text)
            Assert.Equal("Log On As", form.gpnAccountOptions.Text)
            Assert.Equal("Test Connectivity", form.mniTestConnectivity.Text)
            Assert.Equal("Service status:", form.lblServiceStatusHeader.Text)
            ' Checks that layout values are taken from the form's resources.
            Assert.Equal(New Point(8, 214), form.gpnServiceControl.Location)
            Assert.Equal(5, form.imlContextMenu.Images.Count)
            ' Index 4 is the fifth and last image.
            Assert.Equal("TransferIn.gif", form.imlContextMenu.Images.Keys(4))
            Dim info As SuperTooltipInfo = form.SuperTooltip2.GetSuperTooltip(form.cmdAddFTPSite)
            Assert.Equal("Add FTP site", info.HeaderText)
            Assert.Equal("Add a new FTP site to watch.", info.BodyText)
            Assert.Equal(eTooltipColor.Gray, info.Color)
            ' Only ApplyTheme, called from Load, turns group captions black.
            Assert.Equal(Color.Black, form.gpnLoggingOptions.Style.TextColor)
            form.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Builds one form tree covering each case ApplyTheme tells apart: controls in the form colour
    ''' at any depth, a control with its own colour, the header with children in its colour and in
    ''' their own, a GroupPanel and a ButtonX.
    ''' </summary>
    Private Class Sample
        Public ReadOnly Form As New Form With {.BackColor = SystemColors.Control}
        Public ReadOnly Plain As New Label With {.BackColor = SystemColors.Control}
        Public ReadOnly Yellow As New Label With {.BackColor = Color.Yellow}
        ''' <summary>
        ''' The upper-case name matches the form's pnlHeader, so the header is found by a name match
        ''' that ignores case.
        ''' </summary>
        Public ReadOnly Header As New Panel With {.Name = "PNLHEADER", .BackColor = Color.White}
        Public ReadOnly OnHeader As New Label With {.BackColor = Color.White}
        Public ReadOnly RedOnHeader As New Label With {.BackColor = Color.Red}
        Public ReadOnly Inner As New Panel With {.BackColor = SystemColors.Control}
        Public ReadOnly Nested As New Label With {.BackColor = SystemColors.Control}
        Public ReadOnly Group As New GroupPanel
        Public ReadOnly Button As New ButtonX

        Public Sub New()
            Group.Style.BackColor = SystemColors.Control
            ' BackColor2 differs from the form colour, so the test can see only BackColor is
            ' replaced.
            Group.Style.BackColor2 = Color.Blue
            Header.Controls.AddRange(New Control() {OnHeader, RedOnHeader})
            Inner.Controls.Add(Nested)
            Form.Controls.AddRange(New Control() {Plain, Yellow, Header, Inner, Group, Button})
        End Sub
    End Class

    <Fact>
    Public Sub ApplyThemeRecoloursUnmodifiedControlsAndTheHeader()
        Dim s As New Sample
        ' Expected: form-coloured controls, nested ones included, take LightBlue; the yellow label
        ' keeps its colour; the header and its white child take Navy; the red child keeps red.
        ApplyTheme(s.Form, Color.LightBlue, Color.Navy, Theme.Default)
        Assert.Equal(Color.LightBlue, s.Form.BackColor)
        Assert.Equal(Color.LightBlue, s.Plain.BackColor)
        Assert.Equal(Color.Yellow, s.Yellow.BackColor)
        Assert.Equal(Color.LightBlue, s.Nested.BackColor)
        Assert.Equal(Color.Navy, s.Header.BackColor)
        Assert.Equal(Color.Navy, s.OnHeader.BackColor)
        Assert.Equal(Color.Red, s.RedOnHeader.BackColor)
        Assert.Equal(Color.LightBlue, s.Group.Style.BackColor)
        Assert.Equal(Color.Blue, s.Group.Style.BackColor2)
        Assert.Equal(Color.Black, s.Group.Style.TextColor)
        ' A header in the form's own colour is still taken as the header, and its child follows it.
        s = New Sample
        ' The header is recognised by its name, not its colour, so it still takes the header
        ' colour.
        s.Header.BackColor = SystemColors.Control
        s.OnHeader.BackColor = SystemColors.Control
        ApplyTheme(s.Form, Color.LightBlue, Color.Navy, Theme.Default)
        Assert.Equal(Color.Navy, s.Header.BackColor)
        Assert.Equal(Color.Navy, s.OnHeader.BackColor)
    End Sub

    <Theory>
    <InlineData(Theme.Default, eButtonColor.OrangeWithBackground, eDotNetBarStyle.Office2007, False)>
    <InlineData(Theme.Blue, eButtonColor.BlueWithBackground, eDotNetBarStyle.Office2007, False)>
    <InlineData(Theme.Orange, eButtonColor.OrangeWithBackground, eDotNetBarStyle.Office2007, False)>
    <InlineData(Theme.Gray, eButtonColor.OrangeWithBackground, eDotNetBarStyle.Office2000, True)>
    Public Sub ApplyThemeSetsButtonColourTableAndStyle(theme As Theme, colorTable As eButtonColor, style As eDotNetBarStyle, themeAware As Boolean)
        Dim s As New Sample
        ' The button starts with values that differ from every expected result, so each assertion
        ' proves ApplyTheme set it.
        s.Button.ColorTable = eButtonColor.BlueWithBackground
        s.Button.Style = eDotNetBarStyle.OfficeXP
        ' ThemeAware starts at the opposite of the expected value for the same reason.
        s.Button.ThemeAware = Not themeAware
        ApplyTheme(s.Form, Color.LightBlue, Color.Navy, theme)
        Assert.Equal(colorTable, s.Button.ColorTable)
        Assert.Equal(style, s.Button.Style)
        Assert.Equal(themeAware, s.Button.ThemeAware)
    End Sub

    <Fact>
    Public Sub TransparentArgumentsLeaveControlColours()
        Dim s As New Sample
        ' Transparent arguments mean "leave as is": neither form-coloured controls nor the header
        ' and its child change.
        ApplyTheme(s.Form, Color.Transparent, Color.Transparent, Theme.Default)
        Assert.Equal(SystemColors.Control, s.Plain.BackColor)
        Assert.Equal(SystemColors.Control, s.Nested.BackColor)
        Assert.Equal(Color.White, s.Header.BackColor)
        Assert.Equal(Color.White, s.OnHeader.BackColor)
    End Sub

End Class
