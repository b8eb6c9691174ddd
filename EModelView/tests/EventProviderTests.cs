/*
 * Builds the event provider through the attribute on the managed event interface, against a fake
 * control that acts as both connection point container and connection point. The test checks that
 * every add advises its own sink with a matching cookie. It also checks that after one handler is
 * removed, only the remaining handler receives calls.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using EModelView;
using Xunit;

public class EventProviderTests
{
    // A control object's connection point for the event interface, recording the advised sinks.
    class ControlObject : IConnectionPointContainer, IConnectionPoint
    {
        /// <summary>
        /// Sinks are keyed by the cookie handed out for them, so Unadvise can be checked against
        /// the exact sink it should detach.
        /// </summary>
        public readonly Dictionary<int, _IEModelViewControlEvents> Sinks = new Dictionary<int, _IEModelViewControlEvents>();
        /// <summary>
        /// Cookies start at 40 and step by 3, giving 43 and then 46. These non-zero, distinct
        /// values make a helper that stored the wrong cookie fail the test.
        /// </summary>
        int lastCookie = 40;

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            // The provider must ask for the event interface's own IID, or this assertion fails.
            Assert.Equal(typeof(_IEModelViewControlEvents).GUID, riid);
            ppCP = this;
        }
        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = lastCookie += 3;
            Sinks.Add(pdwCookie, (_IEModelViewControlEvents)pUnkSink);
        }
        /// <summary>
        /// Unadvising a cookie that was never handed out, or was already removed, fails the test.
        /// </summary>
        public void Unadvise(int dwCookie) => Assert.True(Sinks.Remove(dwCookie));
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) => throw new NotImplementedException();
        public void GetConnectionInterface(out Guid pIID) => throw new NotImplementedException();
        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) => throw new NotImplementedException();
        public void EnumConnections(out IEnumConnections ppEnum) => throw new NotImplementedException();
    }

    [Fact]
    public void EachAddAdvisesItsOwnSinkAndRemovingOneLeavesTheOtherDelivering()
    {
        var control = new ControlObject();
        var attribute = (ComEventInterfaceAttribute)Attribute.GetCustomAttribute(typeof(_IEModelViewControlEvents_Event), typeof(ComEventInterfaceAttribute));
        var provider = (_IEModelViewControlEvents_Event)Activator.CreateInstance(attribute.EventProvider, control);
        var seen = new List<string>();
        _IEModelViewControlEvents_OnFinishedLoadingDocumentEventHandler first = a => seen.Add("first " + a);
        _IEModelViewControlEvents_OnFinishedLoadingDocumentEventHandler second = a => seen.Add("second " + a);

        provider.add_OnFinishedLoadingDocument(first);
        provider.add_OnFinishedLoadingDocument(second);
        Assert.Equal(2, control.Sinks.Count);
        foreach (var sink in control.Sinks)
            Assert.Equal(sink.Key, ((_IEModelViewControlEvents_SinkHelper)sink.Value).m_dwCookie);

        provider.remove_OnFinishedLoadingDocument(first);
        foreach (var sink in control.Sinks.Values)
        {
            // Calling a different event on the same sinks checks that a sink added for one event
            // ignores the others and does not throw.
            sink.OnFinishedLoadingDocument("a.dwg");
            sink.OnFailedLoadingDocument("a.dwg", 2, "not found");
        }
        Assert.Equal(new[] { "second a.dwg" }, seen);
    }
}
