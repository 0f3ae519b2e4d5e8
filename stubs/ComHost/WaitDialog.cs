// Stands in for the MELTEDOR wait-progress dialog (the ActiveX coclass behind IxdaBex's
// _clsMELTEDORWaitProgress): Show opens a small window with a button, Hide hides it, and a click on
// the button raises ButtonClick to the sinks advised on __clsMELTEDORWaitProgress.
using System.Drawing;
using System.Windows.Forms;
using IxdaBex;

namespace ComHost
{
    public class WaitDialog : ConnectionPointContainer, _clsMELTEDORWaitProgress
    {
        public readonly Form Form = new Form { Text = "Please wait", Size = new Size(260, 110), StartPosition = FormStartPosition.CenterParent };
        public readonly Button Button = new Button { Text = "Cancel", Location = new Point(85, 30), AutoSize = true };

        public WaitDialog() : base(typeof(__clsMELTEDORWaitProgress))
        {
            Form.Controls.Add(Button);
            Button.Click += (s, e) => Raise(typeof(__clsMELTEDORWaitProgress), "ButtonClick");
        }

        public bool Show(ref object fOwner, ref stdole.StdFont oFont)
        {
            if (oFont != null)
                Form.Font = new Font(oFont.Name, (float)oFont.Size, (oFont.Bold ? FontStyle.Bold : 0) | (oFont.Italic ? FontStyle.Italic : 0) | (oFont.Underline ? FontStyle.Underline : 0));
            Form.Show(fOwner as IWin32Window);
            return true;
        }

        public bool Hide()
        {
            Form.Hide();
            return true;
        }
    }
}
