// Stands in for OLE's standard font object (stdole.StdFontClass, which needs COM to be created):
// a plain holder of the font's properties.
namespace ComHost
{
    public class OleFont : stdole.StdFont
    {
        public string Name { get; set; }
        public decimal Size { get; set; }
        public bool Bold { get; set; }
        public bool Italic { get; set; }
        public bool Underline { get; set; }
        public bool Strikethrough { get; set; }
        public short Weight { get; set; }
        public short Charset { get; set; }
#pragma warning disable CS0067
        public event stdole.FontEvents_FontChangedEventHandler FontChanged;
    }
}
