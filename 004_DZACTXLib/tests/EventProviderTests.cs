/*
 * Tests the event provider that turns `+=` and `-=` on `_dzactxEvents_Event` into sinks advised at
 * the connection point that `zip` holds for `_dzactxEvents`. Each test attaches handlers, then
 * fires an event through the container's `Raise` with an argument array. It checks which handlers
 * ran, as recorded in `calls`, and the values left in that array, because handlers' writes to
 * `ref` parameters are copied back into it. xUnit builds a new instance per test, so every test
 * starts with a fresh container, provider and empty `calls`.
 */
using System.Collections.Generic;
using ComHost;
using DZACTXLib;
using Xunit;

public class EventProviderTests
{
    /// <summary>
    /// Raising an event on this container plays the part of the COM source firing it at every
    /// advised sink.
    /// </summary>
    readonly ConnectionPointContainer zip = new ConnectionPointContainer(typeof(_dzactxEvents));
    readonly _dzactxEvents_EventProvider provider;
    readonly _dzactxEvents_Event events;
    readonly List<string> calls = new List<string>();

    /// <summary>
    /// `events` and `provider` are one object: the interface is used for adding and removing
    /// handlers, the class for `Dispose`.
    /// </summary>
    public EventProviderTests() => events = provider = new _dzactxEvents_EventProvider(zip);

    /// <summary>
    /// Returns the same array it passed, so assertions read what handlers wrote into `ref`
    /// parameters.
    /// </summary>
    object[] Raise(string name, params object[] args)
    {
        zip.Raise(typeof(_dzactxEvents), name, args);
        return args;
    }

    /// <summary>
    /// Records item, percent and cancel run together, so ("a.txt", 50, 0) gives "a.txt500".
    /// </summary>
    void Status(ref string item, ref int percent, ref int cancel) => calls.Add(item + percent + cancel);
    void Cancel(ref string item, ref int percent, ref int cancel) => cancel = 1;

    [Fact]
    public void HandlersAreCalledAndTheirRefWritesReachTheRaiser()
    {
        events.ZipMajorStatus += Status;
        events.ZipMajorStatus += Cancel;
        events.ZipRenameCallback += (ref string item, ref int date, ref int time, ref int attrib, ref string orig, ref int rc) =>
        {
            item = "new_" + orig;
            rc = 1;
        };
        // `Status` was added first, so it records cancel as 0, while `Cancel` then writes 1, which
        // the raiser sees.
        Assert.Equal(new object[] { "a.txt", 50, 1 }, Raise("ZipMajorStatus", "a.txt", 50, 0));
        // The rename handler writes only item and rc; date, time, attrib and orig come back
        // unchanged.
        Assert.Equal(new object[] { "new_b.txt", 1, 2, 3, "b.txt", 1 }, Raise("ZipRenameCallback", "b.txt", 1, 2, 3, "b.txt", 0));
        // `ZipMinorStatus` has no handler here, so `calls` keeps its single entry.
        Raise("ZipMinorStatus", "c.txt", 10, 0);
        Assert.Equal(new[] { "a.txt500" }, calls);
    }

    [Fact]
    public void RemoveTakesOnlyTheFirstEqualHandler()
    {
        events.ZipMajorStatus += Cancel;
        events.ZipMajorStatus += Status;
        events.ZipMajorStatus += Cancel;
        // The list was Cancel, Status, Cancel; removing the first leaves Status then Cancel, so
        // cancel ends at 1 and "a50" is recorded.
        events.ZipMajorStatus -= Cancel;
        Assert.Equal(1, Raise("ZipMajorStatus", "a", 5, 0)[2]);
        // Now only `Status` remains, so cancel stays 0 and "b60" is recorded.
        events.ZipMajorStatus -= Cancel;
        Assert.Equal(0, Raise("ZipMajorStatus", "b", 6, 0)[2]);
        Assert.Equal(new[] { "a50", "b60" }, calls);
    }

    [Fact]
    public void RemovingAHandlerNeverAddedDoesNothing()
    {
        // Both removals name a handler not attached at that moment, and neither disturbs the one
        // added between them.
        events.ZipMajorStatus -= Status;
        events.ZipMajorStatus += Status;
        events.ZipMajorStatus -= Cancel;
        Raise("ZipMajorStatus", "a", 7, 0);
        Assert.Equal(new[] { "a70" }, calls);
    }

    [Fact]
    public void DisposeUnadvisesEverySink()
    {
        events.ZipMajorStatus += Cancel;
        events.ZipMinorStatus += Status;
        // Both sinks go at once, so neither event reaches a handler afterwards and cancel keeps
        // the raiser's 0.
        provider.Dispose();
        Assert.Equal(0, Raise("ZipMajorStatus", "a", 1, 0)[2]);
        Raise("ZipMinorStatus", "b", 2, 0);
        Assert.Empty(calls);
    }

    [Fact]
    public void RemovingTheLastHandlerUnadvisesItBeforeTheRelease()
    {
        events.ZipMajorStatus += Status;
        // The release of the connection point that follows is Marshal.ReleaseComObject, which Mono
        // refuses for the managed stand-in (ArgumentException): only what comes before it is checked.
        try { events.ZipMajorStatus -= Status; } catch (System.ArgumentException) { }
        // Whatever the release threw, the sink was already unadvised, so `Status` no longer runs.
        Raise("ZipMajorStatus", "a.txt", 1, 0);
        Assert.Empty(calls);
    }
}
