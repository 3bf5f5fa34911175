/*
 * Checks the event provider that the assembly of ObdeRio.__FenneVoBrowser holds under the name
 * ObdeRio.__FenneVoBrowser_EventProvider. It builds the provider by reflection on a fake
 * connection point and adds two handlers, which should advise two sinks. Calls made on those sinks
 * must reach the handlers, and Dispose must unadvise every sink.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;
using Xunit;

public class BrowserEventTests
{
    // Plays the control's connection point: Advise hands out cookies, Unadvise takes them back.
    class ConnectionPoint : IConnectionPoint, IConnectionPointContainer
    {
        public readonly Dictionary<int, object> Sinks = new Dictionary<int, object>();
        int next;
        /// <summary>
        /// Cookies count up from 1, so each Advise gets its own key, and Unadvise of an unknown
        /// cookie does nothing.
        /// </summary>
        public void Advise(object pUnkSink, out int pdwCookie) { pdwCookie = ++next; Sinks[pdwCookie] = pUnkSink; }
        public void Unadvise(int dwCookie) { Sinks.Remove(dwCookie); }
        /// <summary>
        /// Hands back itself for any interface id, so the provider's lookup always finds this
        /// point.
        /// </summary>
        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) { ppCP = this; }
        /// <summary>
        /// These members throw, so the test fails if the provider calls any of them.
        /// </summary>
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotImplementedException(); }
        public void GetConnectionInterface(out Guid pIID) { throw new NotImplementedException(); }
        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { throw new NotImplementedException(); }
        public void EnumConnections(out IEnumConnections ppEnum) { throw new NotImplementedException(); }
    }

    [Fact]
    public void ProviderForwardsToHandlersAndDisposeUnadvisesEverySink()
    {
        var cp = new ConnectionPoint();
        // The type is found by name; if the name is wrong, GetType gives null and CreateInstance
        // throws.
        var providerType = typeof(ObdeRio.__FenneVoBrowser).Assembly.GetType("ObdeRio.__FenneVoBrowser_EventProvider");
        var provider = (IDisposable)Activator.CreateInstance(providerType, cp);
        string url = null, written = null;
        providerType.GetMethod("add_OnNavigate").Invoke(provider, new object[] { new ObdeRio.__FenneVoBrowser_OnNavigateEventHandler(u => url = u) });
        providerType.GetMethod("add_OnWriteIn").Invoke(provider, new object[] { new ObdeRio.__FenneVoBrowser_OnWriteInEventHandler(t => written = t) });
        Assert.Equal(2, cp.Sinks.Count);

        // Each sink must be a __FenneVoBrowser, or the cast throws.
        foreach (ObdeRio.__FenneVoBrowser sink in cp.Sinks.Values) { sink.OnNavigate("file:///a.html"); sink.OnWriteIn("text"); }
        Assert.Equal("file:///a.html", url);
        Assert.Equal("text", written);

        provider.Dispose();
        Assert.Empty(cp.Sinks);
    }
}
