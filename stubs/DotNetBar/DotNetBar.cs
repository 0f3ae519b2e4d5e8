// Stand-in for the DevComponents DotNetBar control suite, which cannot be had here.
// Thin WinForms controls with only the members 005_FtpUtility and 007_ZalbevioTransport call.
// LicenseKey is only stored: no key is checked or made.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public enum eButtonColor { BlueWithBackground, OrangeWithBackground }
    public enum eDotNetBarStyle { Office2000, OfficeXP, Office2007 }
    public enum eTooltipColor { Default, Gray, Blue, Yellow }
    public enum eStyleBorderType { None, Solid }
    public enum eColorSchemePart { None, PanelBorder, PanelText }
    public enum eStyleTextAlignment { Near, Center, Far }
    public enum eGradientType { Linear, Radial }

    /// <summary>Form base class; FlattenMDIBorder is only stored.</summary>
    public class Office2007Form : Form
    {
        public bool FlattenMDIBorder { get; set; } = true;
    }

    /// <summary>A button that keeps its colour table, style and theme awareness.</summary>
    public class ButtonX : Button
    {
        /// <summary>
        /// ColorTable, Style and ThemeAware are only stored, and the button draws as a plain
        /// WinForms Button. DotNetBar's ButtonX paints itself from its colour table and style.
        /// </summary>
        public eButtonColor ColorTable { get; set; }
        public eDotNetBarStyle Style { get; set; } = eDotNetBarStyle.Office2007;
        public bool ThemeAware { get; set; }
    }

    /// <summary>Colours, borders and text settings of a control's face.</summary>
    public class ElementStyle
    {
        public Color BackColor { get; set; } = Color.Empty;
        public Color BackColor2 { get; set; } = Color.Empty;
        public int BackColorGradientAngle { get; set; }
        public eGradientType BackColorGradientType { get; set; }
        public Color TextColor { get; set; } = Color.Empty;
        public eStyleBorderType BorderBottom { get; set; }
        public eStyleBorderType BorderLeft { get; set; }
        public eStyleBorderType BorderRight { get; set; }
        public eStyleBorderType BorderTop { get; set; }
        public int BorderBottomWidth { get; set; }
        public int BorderLeftWidth { get; set; }
        public int BorderRightWidth { get; set; }
        public int BorderTopWidth { get; set; }
        public eColorSchemePart BorderColorSchemePart { get; set; }
        public eColorSchemePart TextColorSchemePart { get; set; }
        public eStyleTextAlignment TextLineAlignment { get; set; }
        public int CornerDiameter { get; set; }
        public string Class { get; set; } = "";
    }

    /// <summary>The texts and colour of one tooltip.</summary>
    public class SuperTooltipInfo
    {
        public SuperTooltipInfo(string headerText, string footerText, string bodyText, Image bodyImage, Image footerImage, eTooltipColor color)
        {
            HeaderText = headerText; FooterText = footerText; BodyText = bodyText;
            BodyImage = bodyImage; FooterImage = footerImage; Color = color;
        }
        public string HeaderText { get; set; }
        public string FooterText { get; set; }
        public string BodyText { get; set; }
        public Image BodyImage { get; set; }
        public Image FooterImage { get; set; }
        public eTooltipColor Color { get; set; }
    }

    /// <summary>Shows each control's SuperTooltipInfo (header, body, footer) as a tooltip.</summary>
    public class SuperTooltip : System.ComponentModel.Component
    {
        private readonly ToolTip tip = new ToolTip { ShowAlways = true };
        private readonly System.Collections.Generic.Dictionary<Control, SuperTooltipInfo> infos = new System.Collections.Generic.Dictionary<Control, SuperTooltipInfo>();

        public string LicenseKey { get; set; }

        /// <summary>Seconds a tooltip stays up.</summary>
        public int TooltipDuration
        {
            get { return tip.AutoPopDelay / 1000; }
            set { tip.AutoPopDelay = value * 1000; }
        }

        public SuperTooltipInfo GetSuperTooltip(Control control)
        {
            SuperTooltipInfo info;
            return infos.TryGetValue(control, out info) ? info : null;
        }

        public void SetSuperTooltip(Control control, SuperTooltipInfo info)
        {
            if (info == null) { infos.Remove(control); tip.SetToolTip(control, null); return; }
            infos[control] = info;
            // Only the three texts reach a standard ToolTip, as plain text joined by blank lines.
            // The info's BodyImage, FooterImage and Color are never shown, unlike DotNetBar's
            // SuperTooltip, which draws a header, a body with its image and a footer in the chosen
            // colour.
            tip.SetToolTip(control, string.Join(Environment.NewLine + Environment.NewLine,
                Array.FindAll(new[] { info.HeaderText, info.BodyText, info.FooterText }, s => !string.IsNullOrEmpty(s))));
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) tip.Dispose();
            base.Dispose(disposing);
        }
    }
}

namespace DevComponents.DotNetBar.Controls
{
    /// <summary>A panel that paints its Style's back colour, border and caption (Text); children sit below the caption.</summary>
    public class GroupPanel : Panel
    {
        public GroupPanel()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
            Padding = new Padding(3, Font.Height + 6, 3, 3);
        }

        public ElementStyle Style { get; } = new ElementStyle();
        public Color CanvasColor { get; set; } = SystemColors.Control;
        public eDotNetBarStyle ColorSchemeStyle { get; set; } = eDotNetBarStyle.Office2007;
        public bool DrawTitleBox { get; set; } = true;

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            Invalidate();
        }

        /// <summary>
        /// Painting uses only the back colours, the gradient angle (always linear), Solid borders
        /// (always one pixel wide in ControlDark), the text colour and Text. Border widths,
        /// CornerDiameter, colour-scheme parts, TextLineAlignment, CanvasColor and DrawTitleBox are
        /// ignored, whereas DotNetBar's GroupPanel paints from them, rounded corners and a title
        /// box included.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            Rectangle r = ClientRectangle;
            if (r.Width <= 0 || r.Height <= 0) return;
            Color c1 = Style.BackColor.IsEmpty ? BackColor : Style.BackColor;
            Color c2 = Style.BackColor2.IsEmpty ? c1 : Style.BackColor2;
            using (var b = new LinearGradientBrush(r, c1, c2, Style.BackColorGradientAngle))
                e.Graphics.FillRectangle(b, r);
            using (var p = new Pen(SystemColors.ControlDark))
            {
                if (Style.BorderTop == eStyleBorderType.Solid) e.Graphics.DrawLine(p, 0, 0, r.Width - 1, 0);
                if (Style.BorderLeft == eStyleBorderType.Solid) e.Graphics.DrawLine(p, 0, 0, 0, r.Height - 1);
                if (Style.BorderRight == eStyleBorderType.Solid) e.Graphics.DrawLine(p, r.Width - 1, 0, r.Width - 1, r.Height - 1);
                if (Style.BorderBottom == eStyleBorderType.Solid) e.Graphics.DrawLine(p, 0, r.Height - 1, r.Width - 1, r.Height - 1);
            }
            TextRenderer.DrawText(e.Graphics, Text, Font, new Point(4, 3), Style.TextColor.IsEmpty ? ForeColor : Style.TextColor);
            base.OnPaint(e);
        }
    }

    /// <summary>A text box with a border style.</summary>
    public class TextBoxX : TextBox
    {
        public ElementStyle Border { get; } = new ElementStyle();
    }

    /// <summary>A combo box that draws its items' texts when owner-drawn.</summary>
    public class ComboBoxEx : ComboBox
    {
        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0)
                TextRenderer.DrawText(e.Graphics, GetItemText(Items[e.Index]), e.Font, e.Bounds, e.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Left);
            e.DrawFocusRectangle();
            base.OnDrawItem(e);
        }
    }

    public class ListViewEx : ListView
    {
    }
}

namespace DevComponents.Editors
{
    /// <summary>A combo box item: Text is shown, Tag carries the value.</summary>
    public class ComboItem
    {
        public string Text { get; set; } = "";
        public object Tag { get; set; }
        public override string ToString() { return Text; }
    }

    /// <summary>An integer editor with up/down buttons.</summary>
    public class IntegerInput : NumericUpDown
    {
        public IntegerInput()
        {
            Minimum = int.MinValue;
            Maximum = int.MaxValue;
        }

        public new int Value
        {
            get { return (int)base.Value; }
            set { base.Value = value; }
        }
    }

    /// <summary>A floating point editor with up/down buttons.</summary>
    public class DoubleInput : NumericUpDown
    {
        public DoubleInput()
        {
            DecimalPlaces = 2;
            Minimum = decimal.MinValue;
            Maximum = decimal.MaxValue;
        }

        public new double Value
        {
            get { return (double)base.Value; }
            set { base.Value = (decimal)value; }
        }
    }
}
