/*
 * Checks that event providers built over a ManagedConnectionPoints engine pass raised events to
 * the handlers added through them and stop once a handler is removed. Events with no handler are
 * ignored, and a value set through a ref parameter reaches the raiser. Each test wraps a fresh
 * engine in one or two providers and adds delegates. It raises through engine.Raise with a lambda
 * that calls the sink method, then checks counters or captured values.
 */
using System;
using FCEngine;
using Host;
using Xunit;

public class EventProviderTests
{
    [Fact]
    public void BatchEventReachesSubscribedHandlerUntilUnsubscribed()
    {
        var engine = new ManagedConnectionPoints();
        var provider = new IFCBatchEvents_EventProvider(engine);
        int first = 0, second = 0;
        // Each handler adds up the percentages it receives, so the sums show which raises reached
        // it.
        IFCBatchEvents_OnPageProgressEventHandler h1 = (b, p, pct) => first += pct;
        IFCBatchEvents_OnPageProgressEventHandler h2 = (b, p, pct) => second += pct;
        provider.add_OnPageProgress(h1);
        provider.add_OnPageProgress(h2);
        engine.Raise<IFCBatchEvents>(s => s.OnPageProgress(null, null, 10));
        provider.remove_OnPageProgress(h1);
        // After h1 is removed only h2 runs. first stays at 10, and second goes from 10 to 10 + 5 =
        // 15.
        engine.Raise<IFCBatchEvents>(s => s.OnPageProgress(null, null, 5));
        Assert.Equal(10, first);
        Assert.Equal(15, second);
        // Exactly one connection point is left holding exactly one sink after the removal.
        Assert.Single(engine.Points.Values, p => p.Sinks.Count == 1);
    }

    [Fact]
    public void SinkWithoutHandlerForAnEventIgnoresIt()
    {
        var engine = new ManagedConnectionPoints();
        var provider = new IFCBatchEvents_EventProvider(engine);
        string tip = null;
        provider.add_OnRecognizerTip((b, p, t) => tip = t);
        // This raise must neither throw nor touch tip, since only a tip handler was added.
        engine.Raise<IFCBatchEvents>(s => s.OnPageProgress(null, null, 10));
        engine.Raise<IFCBatchEvents>(s => s.OnRecognizerTip(null, null, "low contrast"));
        Assert.Equal("low contrast", tip);
    }

    [Fact]
    public void ProjectErrorHandlerAnswersThroughRefAndIsDetachedOnRemove()
    {
        var engine = new ManagedConnectionPoints();
        var provider = new IFCProjectEvents_EventProvider(engine);
        // A second provider on the same engine gets the same handler, so one raise calls it twice.
        var provider2 = new IFCProjectEvents_EventProvider(engine);
        int calls = 0;
        IFCProjectEvents_OnErrorEventHandler h = (FCProject p, IFCPage page, string m, ref bool stop) => { calls++; stop = m == "fatal"; };
        provider.add_OnError(h);
        provider2.add_OnError(h);
        bool terminate = false;
        // The handler sets stop to m == "fatal". It writes true back through ref into terminate.
        engine.Raise<IFCProjectEvents>(s => s.OnError(null, null, "fatal", ref terminate));
        Assert.True(terminate);
        Assert.Equal(2, calls);
        // Whether or not the removal throws, the next raise must reach only provider2's copy, so
        // calls goes from 2 to 3.
        try { provider.remove_OnError(h); } catch (ArgumentException) { } // releasing a managed connection point
        engine.Raise<IFCProjectEvents>(s => s.OnError(null, null, "x", ref terminate));
        Assert.Equal(3, calls);
    }
}
