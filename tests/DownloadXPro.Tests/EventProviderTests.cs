/*
 * Checks the event provider from DownloadXProLib against a connection point that the test owns.
 * Source plays the COM side: it hands itself out as the connection point, records each sink the
 * provider advises under a fresh cookie, drops that sink on unadvise, and raises events by calling
 * every recorded sink. The test adds one handler per event and raises all seven events. It then
 * removes two handlers and raises again, and finally disposes the provider, checking the sink
 * count and the recorded calls at each step.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;
using DownloadXProLib;
using Xunit;

namespace DownloadXPro.Tests
{
    public class EventProviderTests
    {
        /// <summary>A connection point of the test's own: keeps the advised sinks by cookie.</summary>
        private sealed class Source : IConnectionPointContainer, IConnectionPoint
        {
            /// <summary>
            /// Public so the test can count connected sinks, with one entry for each Advise that
            /// has not been undone.
            /// </summary>
            public readonly Dictionary<int, _IDownloadXEvents> Sinks = new Dictionary<int, _IDownloadXEvents>();
            /// <summary>
            /// The last cookie handed out; cookies start at 1 and only grow, so a removed cookie is
            /// not given out again.
            /// </summary>
            private int next;

            public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
            {
                // Fails the test if the provider asks for any interface other than the event
                // interface.
                Assert.Equal(typeof(_IDownloadXEvents).GUID, riid);
                ppCP = this;
            }

            public void Advise(object pUnkSink, out int pdwCookie)
            {
                pdwCookie = ++next;
                // The cast throws InvalidCastException if the advised object does not implement
                // the event interface; Add would throw on a repeated cookie, which the counter
                // rules out.
                Sinks.Add(pdwCookie, (_IDownloadXEvents)pUnkSink);
            }

            public void Unadvise(int dwCookie)
            {
                // An unknown cookie is ignored, so a second Unadvise of the same cookie changes
                // nothing.
                Sinks.Remove(dwCookie);
            }

            public void Raise(Action<_IDownloadXEvents> call)
            {
                // Copies the sinks first, because a handler that unadvises during the call would
                // otherwise change the dictionary while it is being enumerated, which throws.
                foreach (_IDownloadXEvents sink in new List<_IDownloadXEvents>(Sinks.Values))
                    call(sink);
            }

            /// <summary>
            /// These four are left unsupported, so a test that reaches any of them fails with
            /// NotSupportedException.
            /// </summary>
            public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
            public void GetConnectionInterface(out Guid pIID) { throw new NotSupportedException(); }
            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { throw new NotSupportedException(); }
            public void EnumConnections(out IEnumConnections ppEnum) { throw new NotSupportedException(); }
        }

        [Fact]
        public void EachEventReachesItsOwnHandlerUntilRemoved()
        {
            Source source = new Source();
            _IDownloadXEvents_EventProvider provider = new _IDownloadXEvents_EventProvider(source);
            _IDownloadXEvents_Event events = provider;
            List<string> calls = new List<string>();

            _IDownloadXEvents_OnGetFileSizeLastModifiedEventHandler sizeLastModified = (url, size, modified) => calls.Add("size " + url + " " + size + " " + modified);
            _IDownloadXEvents_OnDownloadCompleteEventHandler downloadComplete = result => calls.Add("all " + result);
            _IDownloadXEvents_OnFileDownloadCompleteEventHandler fileComplete = (id, result) => calls.Add("file " + id + " " + result);
            _IDownloadXEvents_OnFileDownloadProgressEventHandler progress = (id, size, done, time, remain, remainTime, rate) => calls.Add("progress " + id + " " + size + " " + done + " " + time + " " + remain + " " + remainTime + " " + rate);
            _IDownloadXEvents_OnFileSegmentDownloadProgressEventHandler segment = (id, index, size, done, remain) => calls.Add("segment " + id + " " + index + " " + size + " " + done + " " + remain);
            _IDownloadXEvents_OnFileDownloadStartEventHandler start = (id, size, segments) => calls.Add("start " + id + " " + size + " " + segments);
            _IDownloadXEvents_OnFileDownloadResumeEventHandler resume = (url, id, temp) => calls.Add("resume " + url + " " + id + " " + temp);
            events.OnGetFileSizeLastModified += sizeLastModified;
            events.OnDownloadComplete += downloadComplete;
            events.OnFileDownloadComplete += fileComplete;
            events.OnFileDownloadProgress += progress;
            events.OnFileSegmentDownloadProgress += segment;
            events.OnFileDownloadStart += start;
            events.OnFileDownloadResume += resume;
            // One sink per added handler: seven handlers give seven sinks.
            Assert.Equal(7, source.Sinks.Count);

            // Each of the seven events goes to every sink, which makes 49 calls while seven sinks
            // are connected.
            Action raiseAll = () => source.Raise(s =>
            {
                s.OnGetFileSizeLastModified("u", "10", "m");
                s.OnDownloadComplete(true);
                s.OnFileDownloadComplete(1, false);
                s.OnFileDownloadProgress(2, "10", "4", 3, "6", 5, 1.5);
                s.OnFileSegmentDownloadProgress(3, 1, "8", "2", "6");
                s.OnFileDownloadStart(4, "-1", 2);
                s.OnFileDownloadResume("v", 5, "t");
            });
            raiseAll();
            // Only seven strings come out of those 49 calls, in raise order, so each sink passes
            // on just the event that its own handler was added for.
            Assert.Equal(new[] { "size u 10 m", "all True", "file 1 False", "progress 2 10 4 3 6 5 1.5", "segment 3 1 8 2 6", "start 4 -1 2", "resume v 5 t" }, calls);

            calls.Clear();
            events.OnFileDownloadProgress -= progress;
            events.OnDownloadComplete -= downloadComplete;
            // Removing a handler unadvises its sink, so 7 - 2 leaves 5.
            Assert.Equal(5, source.Sinks.Count);
            raiseAll();
            Assert.Equal(new[] { "size u 10 m", "file 1 False", "segment 3 1 8 2 6", "start 4 -1 2", "resume v 5 t" }, calls);

            // Dispose disconnects every sink that is still connected.
            provider.Dispose();
            Assert.Empty(source.Sinks);
            calls.Clear();
            raiseAll();
            // With no sinks left, Raise calls nothing and no handler runs.
            Assert.Empty(calls);
        }
    }
}
