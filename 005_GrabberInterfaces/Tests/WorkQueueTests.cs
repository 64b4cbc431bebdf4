/*
 * Drives PluginBase's work queue through the Scriptlet test class. analiseRecords queues one piece
 * per record string and starts workers that run the given delegate, and each worker takes its
 * piece with Pop. The tests poll counters and lists that the workers write under locks. They check
 * the ThreadsAllowed limit, that every piece is taken once with the cache key passed to
 * analiseRecords, that Stop drops the queue, and that Dispose ends the status messages.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace GrabberInterfaces.Tests
{
    /// <summary>
    /// Pieces queued by analiseRecords are worked off by at most ThreadsAllowed workers.
    /// </summary>
    public class WorkQueueTests
    {
        /// <summary>
        /// Polls up to 200 times at 50 ms, about ten seconds. It returns the condition's last
        /// value, so a timeout fails the assert instead of throwing.
        /// </summary>
        private static bool WaitFor(Func<bool> condition)
        {
            for (int i = 0; i < 200 && !condition(); i++)
                Thread.Sleep(50);
            return condition();
        }

        /// <summary>
        /// A scriptlet for each grab, as a host makes them.
        /// </summary>
        [Fact]
        public void WorkersPopEveryPieceWithinThreadsAllowedUntilStopped()
        {
            Scriptlet scriptlet = new Scriptlet();
            scriptlet.ThreadsAllowed = 2;
            List<string> done = new List<string>();
            List<string> statuses = new List<string>();
            // running counts the workers inside the delegate right now, mostRunning keeps its
            // peak, and idleAfterWork counts OutOfThreads events raised after all six pieces are
            // done.
            int running = 0, mostRunning = 0, idleAfterWork = 0;
            scriptlet.StatusUpdate += message => { lock (statuses) statuses.Add(message); };
            // Events raised before done reaches six are ignored, so only an idle report after the
            // whole queue counts as finished.
            scriptlet.OutOfThreads += () => { lock (done) if (done.Count == 6) idleAfterWork++; };
            Form parent = null;
            scriptlet.analiseRecords(() =>
            {
                SnapshotImage snapshot = scriptlet.Pop();
                int now = Interlocked.Increment(ref running);
                lock (done) mostRunning = Math.Max(mostRunning, now);
                // The sleep keeps workers overlapping, so six pieces with two allowed drive the
                // peak to exactly 2.
                Thread.Sleep(100);
                Interlocked.Decrement(ref running);
                lock (done) done.Add(snapshot.StrInfo + "@" + snapshot.CacheKey);
            }, new[] { "a", "b", "c", "d", "e", "f" }, new RequestParams(), ref parent, "page1");

            Assert.True(WaitFor(() => idleAfterWork > 0));
            Assert.Equal(new[] { "a@page1", "b@page1", "c@page1", "d@page1", "e@page1", "f@page1" }, done.OrderBy(d => d));
            Assert.Equal(2, mostRunning);
            Assert.Equal(0, scriptlet.OpenThreadsCount);
            lock (statuses) Assert.Contains(statuses, s => s.StartsWith("Threads: 2; Data Snapshots: "));
            scriptlet.Dispose();

            // A second grab is stopped while its first worker is busy: the queue is dropped.
            scriptlet = new Scriptlet();
            scriptlet.StatusUpdate += message => { lock (statuses) statuses.Add(message); };
            scriptlet.ThreadsAllowed = 1;
            int started = 0;
            scriptlet.analiseRecords(() =>
            {
                scriptlet.Pop();
                Interlocked.Increment(ref started);
                // The long sleep keeps the only worker busy when Stop is called.
                Thread.Sleep(10000);
            }, Enumerable.Range(0, 20).Select(i => i.ToString()).ToArray(), null, ref parent, "page2");
            Assert.True(WaitFor(() => started == 1));
            scriptlet.Stop();
            Assert.True(WaitFor(() => scriptlet.OpenThreadsCount == 0));
            // started stays 1: none of the other 19 queued pieces reached a worker after Stop.
            Assert.Equal(1, started);

            // Dispose ends the monitor, so no more status comes.
            scriptlet.Dispose();
            // The first pause lets any message already under way arrive; the count must then stay
            // the same over the second pause.
            Thread.Sleep(500);
            int afterDispose;
            lock (statuses) afterDispose = statuses.Count;
            Thread.Sleep(500);
            Assert.Equal(afterDispose, statuses.Count);
        }

        [Fact]
        public void TwoGrabsOfOneSiteEndCleanly()
        {
            Scriptlet[] grabs = { new Scriptlet(), new Scriptlet() };
            Form parent = null;
            foreach (Scriptlet grab in grabs)
            {
                grab.analiseRecords(() => grab.Pop(), new[] { "a" }, new RequestParams(), ref parent, "page1");
                grab.Dispose();
            }
            // Finalized one after the other, as the garbage collector does: both used one folder.
            MethodInfo finalize = typeof(PluginBase).GetMethod("Finalize", BindingFlags.NonPublic | BindingFlags.Instance);
            foreach (Scriptlet grab in grabs)
            {
                finalize.Invoke(grab, null);
                // Suppressing finalization keeps the garbage collector from running Finalize a
                // second time on the same object.
                GC.SuppressFinalize(grab);
            }
        }
    }
}
