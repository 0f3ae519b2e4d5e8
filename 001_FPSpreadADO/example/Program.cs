// Plays the COM host for the Spread preview control's events: the stand-in component from
// stubs/ComHost raises them through the sinks that the event provider advises.
using System;
using ComHost;
using FPSpreadADO;

static class Program
{
    static void Main()
    {
        // The provider wraps the control, and every subscription below goes through the provider
        // rather than through the control itself.
        var control = new ConnectionPointContainer(typeof(_DSpreadPreviewEvents));
        var events = new _DSpreadPreviewEvents_EventProvider(control);
        // This handler is held in a variable so the identical delegate can later be passed to
        // remove_PageChange. The inline second handler keeps no reference and stays subscribed.
        _DSpreadPreviewEvents_PageChangeEventHandler first = page => Console.WriteLine("first PageChange handler: page " + page);
        events.add_PageChange(first);
        events.add_PageChange(page => Console.WriteLine("second PageChange handler: page " + page));
        events.add_KeyDown((key, shift) => Console.WriteLine("KeyDown handler: key " + key + ", shift " + shift));

        Console.WriteLine("control raises PageChange(3) and KeyDown(13, 1)");
        control.Raise(typeof(_DSpreadPreviewEvents), "PageChange", 3);
        // Raise takes the event name and then its arguments in interface order. The short casts
        // match KeyDown(short, short).
        control.Raise(typeof(_DSpreadPreviewEvents), "KeyDown", (short)13, (short)1);
        events.remove_PageChange(first);
        Console.WriteLine("first PageChange handler removed; control raises PageChange(4)");
        // Only the second handler prints for page 4.
        control.Raise(typeof(_DSpreadPreviewEvents), "PageChange", 4);
        events.Dispose();
        Console.WriteLine("provider disposed; control raises PageChange(5) and KeyDown(27, 0)");
        // Neither raise reaches a handler now, because Dispose unadvised every sink.
        control.Raise(typeof(_DSpreadPreviewEvents), "PageChange", 5);
        control.Raise(typeof(_DSpreadPreviewEvents), "KeyDown", (short)27, (short)0);
    }
}
