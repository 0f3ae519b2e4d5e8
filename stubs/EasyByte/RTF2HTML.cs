// Stand-in for the EasyByte RTF2HTML v7/v8 converter components, which cannot be had here.
// A small RTF reader: groups, skipped destinations (font/colour tables, info, \*), \b \i \ul
// \ulnone \plain \par \line \tab \'hh \uN and escapes; the text becomes an HTML page (title,
// body colour, Generator meta, XHTML or HTML syntax) or plain text. \pict pictures in PNG or
// JPEG are written to ImageFolder when ConvertImages is "yes". CleanRTF, CleanHTML, DoDebug and
// LicenseKey are only stored.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace EasyByte
{
    public class RTF2HTMLv7
    {
        public string RTF_Text { get; set; } = "";
        public string Plain_Text { get; set; } = "";
        public string HTML_Title { get; set; } = "";
        public string HTML_Colour { get; set; } = "white";
        public string Generator { get; set; } = "RTF2HTML";
        public string XHTMLOutput { get; set; } = "no";
        public string Links { get; set; } = "no";
        public string ConvertImages { get; set; } = "no";
        public string ImageFolder { get; set; } = "";
        public string ImageName { get; set; } = "image";
        public string ImageFormat { get; set; } = "png";
        public string CleanRTF { get; set; }
        public string CleanHTML { get; set; }
        public string DoDebug { get; set; }
        public string LicenseKey { get; set; }

        bool Xhtml => XHTMLOutput == "yes";
        string Br => Xhtml ? "<br />" : "<br>";

        // One piece of the document: text with its formatting, a paragraph end ("\n"), a line
        // break ("\v"), or an image file name.
        class Run { public string Text, Image; public bool B, I, U; }

        class State { public bool B, I, U, Skip, Pict; public int Uc = 1; }

        static readonly HashSet<string> Destinations = new HashSet<string> {
            "fonttbl", "colortbl", "stylesheet", "info", "header", "headerl", "headerr", "headerf",
            "footer", "footerl", "footerr", "footerf", "footnote", "listtable", "listoverridetable",
            "revtbl", "rsidtbl", "xmlnstbl", "object", "nonshppict", "themedata", "colorschememapping",
            "latentstyles", "datastore", "pgdsctbl" };

        List<Run> Parse(string rtf)
        {
            var runs = new List<Run>();
            var stack = new Stack<State>();
            var st = new State();
            Encoding enc = Encoding.GetEncoding(1252);
            int skipChars = 0, images = 0;
            var hex = new StringBuilder();
            string blip = null;
            Action<string> text = s =>
            {
                if (skipChars > 0) { skipChars--; return; }
                if (st.Skip) return;
                if (st.Pict) { hex.Append(s); return; }
                var last = runs.Count > 0 ? runs[runs.Count - 1] : null;
                if (last != null && last.Text != null && last.Text != "\n" && last.Text != "\v" && s != "\n" && s != "\v"
                    && last.B == st.B && last.I == st.I && last.U == st.U)
                    last.Text += s;
                else
                    runs.Add(new Run { Text = s, B = st.B, I = st.I, U = st.U });
            };
            int i = 0;
            while (i < rtf.Length)
            {
                char c = rtf[i++];
                if (c == '{')
                {
                    stack.Push(st);
                    st = new State { B = st.B, I = st.I, U = st.U, Skip = st.Skip, Pict = st.Pict, Uc = st.Uc };
                }
                else if (c == '}')
                {
                    if (st.Pict && stack.Count > 0 && !stack.Peek().Pict)
                    {
                        string file = SaveImage(hex.ToString(), blip, ++images);
                        if (file != null) runs.Add(new Run { Image = file });
                        hex.Clear(); blip = null;
                    }
                    if (stack.Count > 0) st = stack.Pop();
                }
                else if (c == '\\' && i < rtf.Length)
                {
                    char n = rtf[i];
                    if (char.IsLetter(n))
                    {
                        int start = i;
                        while (i < rtf.Length && char.IsLetter(rtf[i])) i++;
                        string word = rtf.Substring(start, i - start);
                        int argStart = i;
                        if (i < rtf.Length && rtf[i] == '-') i++;
                        while (i < rtf.Length && char.IsDigit(rtf[i])) i++;
                        bool hasArg = i > argStart;
                        int arg = hasArg ? int.Parse(rtf.Substring(argStart, i - argStart), CultureInfo.InvariantCulture) : 1;
                        if (i < rtf.Length && rtf[i] == ' ') i++;
                        switch (word)
                        {
                            case "b": st.B = arg != 0; break;
                            case "i": st.I = arg != 0; break;
                            case "ul": st.U = arg != 0; break;
                            case "ulnone": st.U = false; break;
                            case "plain": st.B = st.I = st.U = false; break;
                            case "par": text("\n"); break;
                            case "line": text("\v"); break;
                            case "tab": text("\t"); break;
                            case "uc": st.Uc = arg; break;
                            case "ansicpg": enc = Encoding.GetEncoding(arg); break;
                            case "u": text(((char)(arg < 0 ? arg + 65536 : arg)).ToString()); skipChars = st.Uc; break;
                            case "pict": st.Pict = true; break;
                            case "pngblip": case "jpegblip": blip = word; break;
                            case "bin": i += arg; break;
                            // Any other control word, such as font, size, colour, alignment or
                            // table words, is dropped here. The HTML therefore keeps only bold,
                            // italic, underline, paragraphs, breaks and PNG or JPEG pictures,
                            // whereas the EasyByte converter carries such formatting over.
                            default: if (Destinations.Contains(word)) st.Skip = true; break;
                        }
                    }
                    else
                    {
                        i++;
                        if (n == '*')
                        {
                            // An ignorable destination is skipped, except the picture it wraps.
                            if (string.Compare(rtf, i, "\\shppict", 0, 8, StringComparison.Ordinal) != 0) st.Skip = true;
                        }
                        else if (n == '\'' && i + 2 <= rtf.Length)
                        {
                            byte b = byte.Parse(rtf.Substring(i, 2), NumberStyles.HexNumber);
                            i += 2;
                            text(enc.GetString(new[] { b }));
                        }
                        else if (n == '~') text("\u00a0");
                        else if (n == '_') text("\u2011");
                        else if (n == '\\' || n == '{' || n == '}') text(n.ToString());
                        else if (n == '\r' || n == '\n') text("\n");
                    }
                }
                else if (c != '\r' && c != '\n')
                    text(c.ToString());
            }
            return runs;
        }

        string SaveImage(string hexData, string blip, int number)
        {
            if (ConvertImages != "yes" || blip == null) return null;
            hexData = Regex.Replace(hexData, "[^0-9A-Fa-f]", "");
            var bytes = new byte[hexData.Length / 2];
            for (int k = 0; k < bytes.Length; k++)
                bytes[k] = byte.Parse(hexData.Substring(2 * k, 2), NumberStyles.HexNumber);
            string ext = ImageFormat.ToLowerInvariant();
            System.Drawing.Imaging.ImageFormat format =
                ext == "jpg" || ext == "jpeg" ? System.Drawing.Imaging.ImageFormat.Jpeg :
                ext == "gif" ? System.Drawing.Imaging.ImageFormat.Gif :
                ext == "bmp" ? System.Drawing.Imaging.ImageFormat.Bmp : System.Drawing.Imaging.ImageFormat.Png;
            string name = ImageName + number + "." + ext;
            using (var image = Image.FromStream(new MemoryStream(bytes)))
                image.Save(Path.Combine(ImageFolder, name), format);
            return name;
        }

        string Escape(string s)
        {
            s = s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("\"", "&quot;")
                 .Replace("\t", "&#160;&#160;&#160;&#160;").Replace("\u00a0", "&#160;");
            if (Links == "yes")
                s = Regex.Replace(s, @"\b(?:https?://|ftp://|www\.)[^\s<>&]+", m =>
                    "<a href=\"" + (m.Value.StartsWith("www.") ? "http://" : "") + m.Value + "\">" + m.Value + "</a>");
            // Characters outside ASCII become numeric references, so the page is plain ASCII.
            return Regex.Replace(s, @"[\uD800-\uDBFF][\uDC00-\uDFFF]|[^\x00-\x7F]", m =>
                "&#" + (m.Length == 2 ? char.ConvertToUtf32(m.Value[0], m.Value[1]) : m.Value[0]) + ";");
        }

        string Page(string body)
        {
            string colour = HTML_Colour ?? "";
            int ole;
            if (int.TryParse(colour, NumberStyles.Integer, CultureInfo.InvariantCulture, out ole))
                colour = "#" + (ole & 0xFF).ToString("X2") + ((ole >> 8) & 0xFF).ToString("X2") + ((ole >> 16) & 0xFF).ToString("X2");
            string close = Xhtml ? " />" : ">";
            var sb = new StringBuilder();
            sb.Append(Xhtml
                ? "<!DOCTYPE html PUBLIC \"-//W3C//DTD XHTML 1.0 Transitional//EN\" \"http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd\">\r\n<html xmlns=\"http://www.w3.org/1999/xhtml\">\r\n"
                : "<!DOCTYPE HTML PUBLIC \"-//W3C//DTD HTML 4.01 Transitional//EN\">\r\n<html>\r\n");
            sb.Append("<head>\r\n<meta http-equiv=\"Content-Type\" content=\"text/html; charset=utf-8\"" + close + "\r\n");
            sb.Append("<meta name=\"Generator\" content=\"" + Escape(Generator ?? "") + "\"" + close + "\r\n");
            sb.Append("<title>" + Escape(HTML_Title ?? "") + "</title>\r\n</head>\r\n");
            sb.Append("<body style=\"background-color:" + Escape(colour) + "\">\r\n" + body + "</body>\r\n</html>\r\n");
            return sb.ToString();
        }

        public string ConvertRTF()
        {
            var body = new StringBuilder();
            var para = new StringBuilder();
            foreach (Run run in Parse(RTF_Text ?? ""))
            {
                if (run.Image != null)
                    para.Append("<img src=\"" + Escape(run.Image) + "\" alt=\"\"" + (Xhtml ? " />" : ">"));
                else if (run.Text == "\n")
                {
                    body.Append("<p>" + (para.Length == 0 ? "&#160;" : para.ToString()) + "</p>\r\n");
                    para.Clear();
                }
                else if (run.Text == "\v")
                    para.Append(Br);
                else
                    para.Append((run.B ? "<b>" : "") + (run.I ? "<i>" : "") + (run.U ? "<u>" : "") + Escape(run.Text)
                        + (run.U ? "</u>" : "") + (run.I ? "</i>" : "") + (run.B ? "</b>" : ""));
            }
            if (para.Length > 0)
                body.Append("<p>" + para + "</p>\r\n");
            return Page(body.ToString());
        }

        public string ConvertPlainHTML()
        {
            string[] lines = (Plain_Text ?? "").Replace("\r\n", "\n").Replace('\r', '\n').Split('\n');
            var body = new StringBuilder();
            foreach (string line in lines)
                body.Append(Escape(line) + Br + "\r\n");
            return Page(body.ToString());
        }

        public string ConvertRTFPlain()
        {
            var sb = new StringBuilder();
            foreach (Run run in Parse(RTF_Text ?? ""))
                if (run.Text != null)
                    sb.Append(run.Text == "\n" || run.Text == "\v" ? "\r\n" : run.Text);
            return sb.ToString();
        }
    }

    // Version 8 converts as version 7 does.
    public class RTF2HTMLv8 : RTF2HTMLv7
    {
    }
}
