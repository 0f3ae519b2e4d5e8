// Plays the COM host for the wait-progress dialog: the stand-in dialog from stubs/ComHost takes the
// place of the ActiveX coclass, which cannot be created without COM.
using System;
using System.Windows.Forms;
using ComHost;
using IxdaBex;

static class Program
{
    static void Main()
    {
        var component = new WaitDialog();
        // The same object serves as the dialog's method interface here and, through the provider,
        // as the event source.
        _clsMELTEDORWaitProgress dialog = component;
        // Typing the provider as the event interface sends += and -= through its explicit
        // ButtonClick accessors.
        __clsMELTEDORWaitProgress_Event events = new __clsMELTEDORWaitProgress_EventProvider(component);
        __clsMELTEDORWaitProgress_ButtonClickEventHandler first = () => Console.WriteLine("first handler: ButtonClick");
        events.ButtonClick += first;
        events.ButtonClick += () => Console.WriteLine("second handler: ButtonClick");

        object owner = new Form { Text = "Owner" };
        stdole.StdFont font = new OleFont { Name = "DejaVu Sans", Size = 10, Bold = true };
        ((Form)owner).Show();
        Console.WriteLine("Show: " + dialog.Show(ref owner, ref font) + ", font " + component.Form.Font);
        Console.WriteLine("click the dialog's button");
        // Clicking the button makes the dialog raise ButtonClick, which reaches both handlers in
        // subscription order.
        component.Button.PerformClick();
        events.ButtonClick -= first;
        Console.WriteLine("first handler removed; click again");
        // Only the second handler runs now.
        component.Button.PerformClick();
        Console.WriteLine("Hide: " + dialog.Hide() + ", dialog visible: " + component.Form.Visible);
        ((IDisposable)events).Dispose();
        Console.WriteLine("provider disposed; click again");
        // This click prints nothing, because Dispose unadvised every sink.
        component.Button.PerformClick();
    }
}
