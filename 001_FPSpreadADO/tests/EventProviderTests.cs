/*
 * xUnit checks of the preview event provider over a ConnectionPointContainer for
 * _DSpreadPreviewEvents. xUnit builds a new instance per test, so each test starts with an empty
 * calls list and a fresh provider. Handlers append tags to calls, Raise fires events by name, and
 * the recorded sequence shows that: handlers run in subscription order, removal takes only the
 * first equal delegate, removing an unknown handler is ignored, and both Dispose and removing the
 * last handler stop delivery.
 */
using System.Collections.Generic;
using ComHost;
using FPSpreadADO;
using Xunit;

public class EventProviderTests
{
    readonly ConnectionPointContainer control = new ConnectionPointContainer(typeof(_DSpreadPreviewEvents));
    readonly _DSpreadPreviewEvents_EventProvider events;
    readonly List<string> calls = new List<string>();

    public EventProviderTests() => events = new _DSpreadPreviewEvents_EventProvider(control);

    void Raise(string name, params object[] args) => control.Raise(typeof(_DSpreadPreviewEvents), name, args);
    void PageA(int page) => calls.Add("A" + page);
    void PageB(int page) => calls.Add("B" + page);

    [Fact]
    public void RaisedEventReachesExactlyItsHandlers()
    {
        events.add_PageChange(PageA);
        events.add_PageChange(PageB);
        events.add_MouseDown((button, shift, x, y) => calls.Add($"M{button},{shift},{x},{y}"));
        Raise("PageChange", 3);
        Raise("MouseDown", (short)1, (short)2, 30, 40);
        // No Zoom handler was added, so this raise adds no entry.
        Raise("Zoom");
        Assert.Equal(new[] { "A3", "B3", "M1,2,30,40" }, calls);
    }

    [Fact]
    public void RemoveTakesOnlyTheFirstEqualHandler()
    {
        events.add_PageChange(PageA);
        events.add_PageChange(PageB);
        events.add_PageChange(PageA);
        // A newly built delegate over PageA still equals the earlier ones, so equality, not
        // reference identity, finds it. Only the first match goes, leaving B1 then A1.
        events.remove_PageChange(new _DSpreadPreviewEvents_PageChangeEventHandler(PageA));
        Raise("PageChange", 1);
        Assert.Equal(new[] { "B1", "A1" }, calls);
    }

    [Fact]
    public void RemovingAHandlerNeverAddedDoesNothing()
    {
        events.remove_PageChange(PageA);
        events.add_PageChange(PageA);
        events.remove_PageChange(PageB);
        Raise("PageChange", 2);
        Assert.Equal(new[] { "A2" }, calls);
    }

    [Fact]
    public void DisposeUnadvisesEverySink()
    {
        events.add_PageChange(PageA);
        events.add_Click(() => calls.Add("C"));
        // One Dispose ends delivery for both PageChange and Click.
        events.Dispose();
        Raise("PageChange", 5);
        Raise("Click");
        Assert.Empty(calls);
    }

    [Fact]
    public void RemovingTheLastHandlerUnadvisesItBeforeTheRelease()
    {
        events.add_PageChange(PageA);
        // The release of the connection point that follows is Marshal.ReleaseComObject, which Mono
        // refuses for the managed stand-in (ArgumentException): only what comes before it is checked.
        try { events.remove_PageChange(PageA); } catch (System.ArgumentException) { }
        // The removal's Unadvise ran before the release threw, so PageChange(7) reaches no
        // handler.
        Raise("PageChange", 7);
        Assert.Empty(calls);
    }
}
