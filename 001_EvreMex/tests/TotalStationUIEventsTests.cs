/*
 * Tests the event provider against an in-memory Server that is both the connection point container
 * and its only connection point. Each test wraps a fresh Server in a provider, adds and removes
 * Update handlers, then checks which cookies were unadvised and which handlers still run when the
 * server fires. The asserted cookie lists depend on the Server handing out cookies in order of
 * Advise.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;
using Xunit;

namespace EvreMex.Tests
{
    public class TotalStationUIEventsTests
    {
        // Stands in for the COM server: one connection point that calls its advised sinks.
        class Server : IConnectionPointContainer, IConnectionPoint
        {
            public readonly Dictionary<int, _ITotalStationUIEvents> Sinks = new Dictionary<int, _ITotalStationUIEvents>();
            public readonly List<int> Unadvised = new List<int>();
            /// <summary>
            /// Advise pre-increments this value, so the first cookie is 101, the second 102 and so
            /// on, which the tests' expected lists rely on.
            /// </summary>
            int _nextCookie = 100;

            public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
            {
                // The connection point is returned only for the GUID of _ITotalStationUIEvents, so
                // the GUID literal in the provider's Init must equal it or ppCP comes back null.
                ppCP = riid == typeof(_ITotalStationUIEvents).GUID ? this : null;
            }

            public void Advise(object pUnkSink, out int pdwCookie)
            {
                pdwCookie = ++_nextCookie;
                // The cast holds because the provider advises _ITotalStationUIEvents_SinkHelper
                // instances.
                Sinks.Add(pdwCookie, (_ITotalStationUIEvents)pUnkSink);
            }

            public void Unadvise(int dwCookie)
            {
                Unadvised.Add(dwCookie);
                Sinks.Remove(dwCookie);
            }

            public void Fire(TotalStationUIEvents id, string comment)
            {
                var data = new TotalStationUIUpdate { EventID = id, EventComment = comment, UITargetHeight = 1.5 };
                // Sinks are enumerated from a copy, so a sink unadvised during a call does not
                // change the dictionary being looped over. The same struct is passed by ref to
                // every sink, so one handler's changes are seen by the next.
                foreach (var sink in new List<_ITotalStationUIEvents>(Sinks.Values)) sink.Update(ref data);
            }

            public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
            public void GetConnectionInterface(out Guid pIID) { throw new NotSupportedException(); }
            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { throw new NotSupportedException(); }
            public void EnumConnections(out IEnumConnections ppEnum) { throw new NotSupportedException(); }
        }

        [Fact]
        public void UpdateHandlerIsAdvisedCalledAndUnadvised()
        {
            var server = new Server();
            _ITotalStationUIEvents_Event events = new _ITotalStationUIEvents_EventProvider(server);
            var received = new List<TotalStationUIUpdate>();
            _ITotalStationUIEvents_UpdateEventHandler handler = (ref TotalStationUIUpdate data) => received.Add(data);

            events.Update += handler;
            Assert.Single(server.Sinks);
            server.Fire(TotalStationUIEvents.TSUI_JoystickStart, "joy");

            Assert.Single(received);
            Assert.Equal(TotalStationUIEvents.TSUI_JoystickStart, received[0].EventID);
            Assert.Equal("joy", received[0].EventComment);
            Assert.Equal(1.5, received[0].UITargetHeight);

            // The last remove releases the connection point, which Mono refuses for a managed object.
            Assert.Throws<ArgumentException>(() => events.Update -= handler);
            // Unadvise runs before ReleaseComObject throws, so cookie 101 is recorded and the sink
            // is gone despite the exception.
            Assert.Equal(new[] { 101 }, server.Unadvised);
            Assert.Empty(server.Sinks);
        }

        [Fact]
        public void HandlerAddedTwiceIsRemovedOncePerRemoveAndOnlyItsOwnSinkUnadvised()
        {
            var server = new Server();
            _ITotalStationUIEvents_Event events = new _ITotalStationUIEvents_EventProvider(server);
            int first = 0, second = 0;
            _ITotalStationUIEvents_UpdateEventHandler one = (ref TotalStationUIUpdate data) => first++;
            _ITotalStationUIEvents_UpdateEventHandler two = (ref TotalStationUIUpdate data) => second++;

            events.Update += one;
            events.Update += two;
            events.Update += one;
            // This matches the first sink holding one (cookie 101). The second copy, at cookie
            // 103, stays advised, so the next Fire calls each handler once.
            events.Update -= one;

            Assert.Equal(new[] { 101 }, server.Unadvised);
            server.Fire(TotalStationUIEvents.TSUI_StationBufferEvent, "");
            Assert.Equal(1, first);
            Assert.Equal(1, second);

            // This removes cookie 103 while two's sink (102) remains, so iLen is 2, the connection
            // point is kept and nothing throws.
            events.Update -= one;
            Assert.Equal(new[] { 101, 103 }, server.Unadvised);
            server.Fire(TotalStationUIEvents.TSUI_StationBufferEvent, "");
            Assert.Equal(1, first);
            Assert.Equal(2, second);
        }

        [Fact]
        public void DisposeUnadvisesEverySinkAndNoHandlerIsCalledAfter()
        {
            var server = new Server();
            var events = new _ITotalStationUIEvents_EventProvider(server);
            int calls = 0;
            events.Update += (ref TotalStationUIUpdate data) => calls++;
            events.Update += (ref TotalStationUIUpdate data) => calls++;

            // Dispose runs the finalizer body, which unadvises 101 and then 102 in list order. Its
            // ReleaseComObject failure is caught there, so the call returns normally.
            events.Dispose();

            Assert.Equal(new[] { 101, 102 }, server.Unadvised);
            server.Fire(TotalStationUIEvents.TSUI_StationBufferEvent, "");
            // No handler runs because Unadvise removed both sinks from the server's dictionary.
            Assert.Equal(0, calls);
        }
    }
}
