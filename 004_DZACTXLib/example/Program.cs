// Plays the COM host for the zip control's events: the stand-in component from stubs/ComHost
// raises them through the sinks that the event provider advises, and reads back the ref arguments.
using System;
using ComHost;
using DZACTXLib;

static class Program
{
    static void Main()
    {
        var zip = new ConnectionPointContainer(typeof(_dzactxEvents));
        var provider = new _dzactxEvents_EventProvider(zip);
        // The event-interface view sends += and -= to the provider's explicit accessors.
        _dzactxEvents_Event events = provider;
        _dzactxEvents_ZipMajorStatusEventHandler show = (ref string item, ref int percent, ref int cancel) =>
            Console.WriteLine("status handler: " + item + " " + percent + "%");
        events.ZipMajorStatus += show;
        events.ZipMajorStatus += (ref string item, ref int percent, ref int cancel) =>
        {
            Console.WriteLine("cancelling handler: sets Cancel");
            // Assigning the ref parameter is how this handler answers the component; the value
            // lands in status[2].
            cancel = 1;
        };
        events.ZipMessageCallback += (ref int msgId, ref int mbType, ref int p1, ref int p2, ref string sz1, ref string sz2, ref int rc) =>
        {
            Console.WriteLine("message handler: " + msgId + " " + sz1 + "; answers rc = 6");
            rc = 6;
        };

        // The arguments go in an array so values the handlers assign can be read back from the
        // same slots. Slot 2 is Cancel.
        object[] status = { "report.txt", 40, 0 };
        zip.Raise(typeof(_dzactxEvents), "ZipMajorStatus", status);
        Console.WriteLine("component reads back Cancel = " + status[2]);
        // The seven slots follow the delegate's parameters: MsgID, mbType, p1, p2, sz1, sz2, rc.
        // Slot 6 is rc.
        object[] message = { 17, 4, 0, 0, "Overwrite report.txt?", "", 0 };
        zip.Raise(typeof(_dzactxEvents), "ZipMessageCallback", message);
        Console.WriteLine("component reads back rc = " + message[6]);

        events.ZipMajorStatus -= show;
        Console.WriteLine("status handler removed");
        // A fresh array with Cancel reset to 0. Only the cancelling handler is left, so it sets
        // slot 2 to 1 again.
        status = new object[] { "data.bin", 80, 0 };
        zip.Raise(typeof(_dzactxEvents), "ZipMajorStatus", status);
        Console.WriteLine("component reads back Cancel = " + status[2]);
        provider.Dispose();
        Console.WriteLine("provider disposed");
        // After Dispose neither raise reaches a handler, so status and message keep the values
        // they already hold.
        zip.Raise(typeof(_dzactxEvents), "ZipMajorStatus", status);
        zip.Raise(typeof(_dzactxEvents), "ZipMessageCallback", message);
    }
}
