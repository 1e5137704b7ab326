/*
 * These tests run _TransEvents_EventProvider against a fake connection point that records each
 * advised sink under a cookie. They check that every add_ClickIn asks for the _TransEvents
 * interface and advises a separate sink. remove_ClickIn unadvises only the first sink that wraps
 * the given handler, and Dispose unadvises all sinks that are left.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices.ComTypes;
using MMDTCLib;
using Xunit;

public class EventProviderTests
{
    /// <summary>A control's connection point for _TransEvents: it keeps each advised sink by cookie.</summary>
    class ConnectionPoint : IConnectionPointContainer, IConnectionPoint
    {
        /// <summary>
        /// This is sorted by cookie, so Keys lists the sinks in the order they were advised.
        /// </summary>
        public readonly SortedDictionary<int, _TransEvents> Sinks = new SortedDictionary<int, _TransEvents>();
        public Guid Asked;
        /// <summary>
        /// This is pre-incremented from zero, so cookies run 1, 2, 3 and so on.
        /// </summary>
        int lastCookie;

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) { Asked = riid; ppCP = this; }
        public void Advise(object pUnkSink, out int pdwCookie) { pdwCookie = ++lastCookie; Sinks.Add(pdwCookie, (_TransEvents)pUnkSink); }
        /// <summary>
        /// Unadvising a cookie that is not held fails the test.
        /// </summary>
        public void Unadvise(int dwCookie) { Assert.True(Sinks.Remove(dwCookie)); }
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
        public void GetConnectionInterface(out Guid pIID) { throw new NotSupportedException(); }
        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { throw new NotSupportedException(); }
        public void EnumConnections(out IEnumConnections ppEnum) { throw new NotSupportedException(); }
    }

    /// <summary>
    /// xUnit creates a new instance for each test, so every test starts with an empty point and an
    /// empty clicks list.
    /// </summary>
    readonly ConnectionPoint point = new ConnectionPoint();
    readonly List<string> clicks = new List<string>();

    _TransEvents_ClickInEventHandler Handler(string name)
    {
        return (x, y) => clicks.Add(name + " " + x + "," + y);
    }

    [Fact]
    public void AdvisesOneSinkPerHandlerAndPassesItsClicksOn()
    {
        _TransEvents_Event events = new _TransEvents_EventProvider(point);
        events.add_ClickIn(Handler("first"));
        events.add_ClickIn(Handler("second"));

        Assert.Equal(typeof(_TransEvents).GUID, point.Asked);
        Assert.Equal(2, point.Sinks.Count);
        // Cookie 2 is the second handler's sink, and only that handler records the click.
        point.Sinks[2].ClickIn(7, 9);
        Assert.Equal(new[] { "second 7,9" }, clicks);
    }

    [Fact]
    public void RemoveTakesOnlyTheFirstMatchingHandler()
    {
        var provider = new _TransEvents_EventProvider(point);
        var twice = Handler("twice");
        provider.add_ClickIn(Handler("other"));
        provider.add_ClickIn(twice);
        provider.add_ClickIn(twice);

        provider.remove_ClickIn(twice);

        // Cookies 1, 2 and 3 belong to other, twice and twice. Cookie 2 is unadvised and cookie 3
        // stays.
        Assert.Equal(new[] { 1, 3 }, point.Sinks.Keys.ToArray());
    }

    [Fact]
    public void DisposeUnadvisesEverySinkLeft()
    {
        var provider = new _TransEvents_EventProvider(point);
        provider.add_ClickIn(Handler("first"));
        provider.add_ClickIn(Handler("second"));

        provider.Dispose();

        Assert.Empty(point.Sinks);
    }
}
