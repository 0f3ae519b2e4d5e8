/*
 * xUnit checks of the wait-progress dialog and its ButtonClick provider. Each test gets a fresh
 * WaitDialog with a provider over it, and handlers are subscribed through the event interface so
 * the explicit accessors run. The recorded names show that: Show and Hide toggle the form,
 * handlers fire in subscription order, -= drops only the first equal handler and ignores unknown
 * ones, and both Dispose and removing the last handler stop delivery.
 */
using System;
using System.Collections.Generic;
using ComHost;
using IxdaBex;
using Xunit;

public class WaitProgressTests
{
    readonly WaitDialog component = new WaitDialog();
    readonly __clsMELTEDORWaitProgress_Event events;
    readonly List<string> calls = new List<string>();

    public WaitProgressTests() => events = new __clsMELTEDORWaitProgress_EventProvider(component);

    void First() => calls.Add("first");
    void Second() => calls.Add("second");
    /// <summary>
    /// Raises ButtonClick straight through the component's connection point, without clicking the
    /// button.
    /// </summary>
    void Raise() => component.Raise(typeof(__clsMELTEDORWaitProgress), "ButtonClick");

    [Fact]
    public void ShowClickTheButtonHide()
    {
        events.ButtonClick += First;
        events.ButtonClick += Second;
        _clsMELTEDORWaitProgress dialog = component;
        // A null owner is accepted: Show still returns true and shows the form.
        object owner = null;
        stdole.StdFont font = new OleFont { Name = "DejaVu Sans", Size = 12 };
        Assert.True(dialog.Show(ref owner, ref font));
        Assert.True(component.Form.Visible);
        component.Button.PerformClick();
        Assert.True(dialog.Hide());
        Assert.False(component.Form.Visible);
        Assert.Equal(new[] { "first", "second" }, calls);
    }

    [Fact]
    public void RemoveTakesOnlyTheFirstEqualHandler()
    {
        events.ButtonClick += First;
        events.ButtonClick += Second;
        events.ButtonClick += First;
        // Only the first First is removed, leaving Second then First.
        events.ButtonClick -= First;
        Raise();
        Assert.Equal(new[] { "second", "first" }, calls);
    }

    [Fact]
    public void RemovingAHandlerNeverAddedDoesNothing()
    {
        events.ButtonClick -= First;
        events.ButtonClick += First;
        events.ButtonClick -= Second;
        Raise();
        Assert.Equal(new[] { "first" }, calls);
    }

    [Fact]
    public void DisposeUnadvisesEverySink()
    {
        events.ButtonClick += First;
        events.ButtonClick += Second;
        ((IDisposable)events).Dispose();
        Raise();
        Assert.Empty(calls);
    }

    [Fact]
    public void RemovingTheLastHandlerUnadvisesItBeforeTheRelease()
    {
        events.ButtonClick += First;
        // The release of the connection point that follows is Marshal.ReleaseComObject, which Mono
        // refuses for the managed stand-in (ArgumentException): only what comes before it is checked.
        try { events.ButtonClick -= First; } catch (ArgumentException) { }
        // The removal's Unadvise ran before the release threw, so nothing is recorded.
        Raise();
        Assert.Empty(calls);
    }
}
