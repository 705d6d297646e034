/*
 * Tests the AxDownloadX control on its own, hosted on a plain form the way designer code would
 * host it. Each test instance gets its own download folder, its own session subfolder name and a
 * TestServer. Open attaches handlers that log every event as a space-separated string starting
 * with its kind and, for per-file events, the file id; the tests wait on that log with Ui.WaitFor
 * and search it. Open can be called again to host a second control on the same session subfolder,
 * which then reads the list the first one saved. Dispose disposes every opened form, the server
 * and both folders.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using AxDownloadXProLib;
using Xunit;

namespace DownloadXPro.Tests
{
    /// <summary>
    /// The download control as the programs use it: an AxDownloadX on a shown form, its events
    /// handled, files served by TestServer and saved into a temp folder of the test's own.
    /// </summary>
    public class DownloadXControlTests : IDisposable
    {
        /// <summary>
        /// A new folder for each test instance; Add saves every file here by its URL's file name.
        /// </summary>
        private readonly string folder = Path.Combine(Path.GetTempPath(), "dx-test-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Only a subfolder name: the control places it under the temp path, which Dispose assumes
        /// when it builds the path to delete.
        /// </summary>
        private readonly string session = "dx-session-" + Guid.NewGuid().ToString("N");
        private readonly TestServer server = new TestServer();
        private readonly List<Form> forms = new List<Form>();
        /// <summary>
        /// Entries look like "progress 3 5000" or "all True"; the second word is a file id except
        /// in "all" entries, which Kinds therefore never matches.
        /// </summary>
        private readonly List<string> events = new List<string>();
        private readonly AxDownloadX control;

        public DownloadXControlTests()
        {
            Directory.CreateDirectory(folder);
            control = Open();
        }

        public void Dispose()
        {
            forms.ForEach(f => f.Dispose());
            server.Dispose();
            Directory.Delete(folder, true);
            // ClearDownloadSessionTempSubfolder may have removed this folder already, hence the
            // check.
            if (Directory.Exists(Path.Combine(Path.GetTempPath(), session)))
                Directory.Delete(Path.Combine(Path.GetTempPath(), session), true);
        }

        /// <summary>A shown form holding the control, as a designer would make it; events are logged.</summary>
        private AxDownloadX Open()
        {
            Form form = new Form { Width = 700, Height = 300 };
            AxDownloadX c = new AxDownloadX();
            ((ISupportInitialize)c).BeginInit();
            c.Dock = DockStyle.Fill;
            form.Controls.Add(c);
            ((ISupportInitialize)c).EndInit();
            form.Show();
            forms.Add(form);
            // Every control from Open gets this same subfolder, which lets the second control in
            // RefusalsAndTheSavedList pick up the first one's list.
            c.DownloadSessionTempSubfolder = session;
            c.OnFileDownloadStart += (s, e) => events.Add("start " + e.fileId + " " + e.fileSize + " " + e.segmentCount);
            c.OnFileDownloadProgress += (s, e) => events.Add("progress " + e.fileId + " " + e.downloadedSize);
            c.OnFileSegmentDownloadProgress += (s, e) => events.Add("segment " + e.fileId + " " + e.segmentIndex);
            c.OnFileDownloadResume += (s, e) => events.Add("resume " + e.fileId);
            // The last error code and description are read at the moment the event fires, so tests
            // can match prefixes such as "file 2 False 7 ".
            c.OnFileDownloadComplete += (s, e) => events.Add("file " + e.fileId + " " + e.result + " " + c.GetLastError() + " " + c.GetLastErrorDesc());
            c.OnDownloadComplete += (s, e) => events.Add("all " + e.result);
            return c;
        }

        private int Add(string name, byte[] data, int segments = 1)
        {
            // Returns the control's id for the new file; refusal cases in RefusalsAndTheSavedList
            // return -1 instead.
            return control.AddFile(server.Add(name, data), "-1", "", folder, segments, "", "", "", 0);
        }

        /// <summary>The kinds of the events of one file, in order.</summary>
        private string[] Kinds(int fileId)
        {
            // "progress 3 5000" splits into three words and yields "progress" when fileId is 3.
            return events.Select(e => e.Split(' ')).Where(p => p[1] == fileId.ToString()).Select(p => p[0]).ToArray();
        }

        [Fact]
        public void TheFormShowsTheControlsListWithItsColumns()
        {
            // The ListView sits one level down, among the children of the control's first child.
            ListView list = control.Controls[0].Controls.OfType<ListView>().Single();
            Assert.True(list.Visible);
            Assert.Equal(12, list.Columns.Count);

            // Columns lists column indexes separated by semicolons, in display order.
            control.Columns = "0;3;8";
            Assert.Equal(new[] { "File name", "Downloaded percent", "Rate (KB/s)" }, list.Columns.Cast<ColumnHeader>().Select(h => h.Text));
            control.SetProgressBar(false, -1, -1);
            Assert.False(control.Controls[0].Controls.OfType<ProgressBar>().Single().Visible);
            Assert.Equal(0, control.GetProgressBar(0));
        }

        [Fact]
        public void FilesDownloadWithTheirEventsInOrderOneInSegments()
        {
            byte[] small = TestServer.Content(100000), large = TestServer.Content(300000, 2);
            // With 65536 as the minimum, the 300000-byte file can be cut into three segments of
            // 100000 bytes each; the start event below confirms three.
            control.MinFileSegmentSize = 65536;
            int first = Add("small.bin", small), second = Add("large.bin", large, 3);

            Assert.True(control.Download());
            Assert.True(Ui.WaitFor(() => events.Contains("all True")));

            foreach (int id in new[] { first, second })
            {
                string[] kinds = Kinds(id);
                Assert.Equal("start", kinds.First());
                Assert.Equal("file", kinds.Last());
                Assert.Contains("progress", kinds);
                // Each file must start exactly once.
                Assert.Single(kinds, "start");
            }
            Assert.Contains("start " + second + " 300000 3", events);
            // The overall completion event comes after every per-file event.
            Assert.Equal("all True", events.Last());
            Assert.Equal(small, File.ReadAllBytes(Path.Combine(folder, "small.bin")));
            Assert.Equal(large, File.ReadAllBytes(Path.Combine(folder, "large.bin")));
            // Three ranged requests, one for each segment of the large file; the single-part small
            // file sends none.
            Assert.Equal(3, server.RangeRequests);
            // Property 2 is the file's status: "3" after completion here, "2" after a stop in the
            // tests below.
            Assert.Equal("3", control.GetFileInfo(second, 2));
        }

        [Fact]
        public void AStoppedDownloadResumesWhereItStopped()
        {
            byte[] data = TestServer.Content(1000000);
            server.ChunkDelay = 20;
            int id = Add("big.bin", data);
            Assert.True(control.Download());
            // The 20 ms chunk delay stretches the 1000000-byte transfer, so the wait ends with it
            // still running past 400000 bytes.
            Assert.True(Ui.WaitFor(() => long.Parse(control.GetFileInfo(id, 4)) > 400000));

            control.StopDownload();
            // Read after the stop, so this is the point the resume has to continue from.
            long stoppedAt = long.Parse(control.GetFileInfo(id, 4));
            // Stopping ends the run with a failed overall result.
            Assert.Equal("all False", events.Last());
            Assert.Equal("2", control.GetFileInfo(id, 2));
            Assert.False(File.Exists(Path.Combine(folder, "big.bin")));

            Assert.True(control.ResumeDownload());
            Assert.True(Ui.WaitFor(() => events.Contains("all True")));
            // The first progress after the resume event must not be below the stop point, so the
            // transfer continued rather than starting again from zero.
            string firstProgress = events.SkipWhile(e => e != "resume " + id).First(e => e.StartsWith("progress "));
            Assert.True(long.Parse(firstProgress.Split(' ')[2]) >= stoppedAt);
            Assert.Equal(data, File.ReadAllBytes(Path.Combine(folder, "big.bin")));
            // one file in one part asks for a range only when it continues, not when it starts over
            Assert.Equal(1, server.RangeRequests);
        }

        [Fact]
        public void AResumeThatGetsTheWholeFileStartsThePartOver()
        {
            byte[] data = TestServer.Content(1000000);
            server.ChunkDelay = 20;
            // The server ignores Range headers, so the resume receives the whole body and must
            // still produce an exact copy.
            server.IgnoreRanges = true;
            int id = Add("whole.bin", data);
            Assert.True(control.Download());
            Assert.True(Ui.WaitFor(() => long.Parse(control.GetFileInfo(id, 4)) > 100000));

            control.StopDownload();
            server.ChunkDelay = 0;
            Assert.True(control.ResumeDownload());
            // Two "all" events are expected: the failed one from the stop and the one from the
            // resumed run.
            Assert.True(Ui.WaitFor(() => events.Count(e => e.StartsWith("all ")) == 2));
            Assert.Equal("all True", events.Last());
            Assert.Equal(data, File.ReadAllBytes(Path.Combine(folder, "whole.bin")));
        }

        [Fact]
        public void AMissingFileFailsWithTheServersAnswer()
        {
            int id = control.AddFile(server.BaseUrl + "missing.bin", "-1", "", folder, 1, "", "", "", 0);
            Assert.True(control.Download());
            Assert.True(Ui.WaitFor(() => events.Contains("all False")));

            string file = events.Single(e => e.StartsWith("file "));
            // Result False with error code 7, followed by a description that includes the server's
            // 404.
            Assert.StartsWith("file " + id + " False 7 ", file);
            Assert.Contains("404", file);
        }

        [Fact]
        public void RefusalsAndTheSavedList()
        {
            // Each refusal leaves its own code: an empty URL gives 1 and an unsupported scheme
            // gives 2.
            Assert.Equal(-1, control.AddFile("", "-1", "", folder, 1, "", "", "", 0));
            Assert.Equal(1, control.GetLastError());
            Assert.NotEmpty(control.GetLastErrorDesc());
            Assert.Equal(-1, control.AddFile("gopher://127.0.0.1/a.bin", "-1", "", folder, 1, "", "", "", 0));
            Assert.Equal(2, control.GetLastError());
            // Port 99999 is above 65535 and is refused with code 10, while an empty host is
            // accepted.
            Assert.False(control.SetProxy(0, "127.0.0.1:99999", "", "", 0));
            Assert.Equal(10, control.GetLastError());
            Assert.True(control.SetProxy(0, "", "", "", 0));
            // Both earlier adds were refused, so the list is empty here and Download fails with
            // code 5.
            Assert.False(control.Download());
            Assert.Equal(5, control.GetLastError());
            Assert.False(control.AddLicense("any licence"));
            Assert.Equal(12, control.GetLastError());

            // A target that is already there is not fetched; ClearFiles waits for the end of the download.
            File.WriteAllText(Path.Combine(folder, "there.bin"), "old");
            int there = Add("there.bin", TestServer.Content(1000));
            // The delay keeps slow.bin downloading, so ClearFiles is called mid-run and fails with
            // code 4.
            server.ChunkDelay = 100;
            int slow = Add("slow.bin", TestServer.Content(300000));
            Assert.True(control.Download());
            Assert.False(control.ClearFiles());
            Assert.Equal(4, control.GetLastError());
            // An existing target is reported as failed with code 3 and is left untouched.
            Assert.True(Ui.WaitFor(() => events.Any(e => e.StartsWith("file " + there + " False 3 "))));
            control.StopDownload();
            Assert.Equal("old", File.ReadAllText(Path.Combine(folder, "there.bin")));

            // Another control on the same session subfolder takes the list up again.
            AxDownloadX other = Open();
            // The new control reads the saved list from the shared subfolder; its resume is
            // stopped at once, so only the list is checked.
            Assert.True(other.ResumeDownload());
            other.StopDownload();
            Assert.Equal("2", other.GetFileInfo(-1, 7));
            Assert.Equal(server.BaseUrl + "slow.bin", other.GetFileInfo(slow, 0));
            Assert.Equal("3", other.GetFileInfo(there, 2));
            // Property 4 is "3", the byte length of the existing "old" file.
            Assert.Equal("3", other.GetFileInfo(there, 4));
            Assert.True(other.RemoveFile(there));
            // Asking about an id that is no longer listed returns "-2".
            Assert.Equal("-2", other.GetFileInfo(there, 0));
            Assert.Equal("1", other.GetFileInfo(-1, 7));
            // Removes the session folder, so Dispose finds nothing left to delete.
            Assert.True(other.ClearDownloadSessionTempSubfolder());
            Assert.False(Directory.Exists(Path.Combine(Path.GetTempPath(), session)));
        }

        [Fact]
        public void TheEventProviderConnectsToTheControlsConnectionPointUntilDisposed()
        {
            // The interop event provider attaches to the control's underlying object directly,
            // alongside the AxDownloadX wrapper's own events.
            DownloadXProLib._IDownloadXEvents_EventProvider provider = new DownloadXProLib._IDownloadXEvents_EventProvider(control.GetOcx());
            DownloadXProLib._IDownloadXEvents_Event providerEvents = provider;
            List<string> seen = new List<string>();
            providerEvents.OnFileDownloadComplete += (id, result) => seen.Add("file " + id + " " + result);
            providerEvents.OnDownloadComplete += result => seen.Add("all " + result);
            int id0 = Add("p.bin", TestServer.Content(20000));
            Assert.True(control.Download());
            // Two entries are expected: one file completion and one overall completion.
            Assert.True(Ui.WaitFor(() => seen.Count == 2));
            Assert.Equal(new[] { "file " + id0 + " True", "all True" }, seen);

            provider.Dispose();
            // The target is deleted first because an existing file is not fetched again, which
            // would make the second run fail.
            File.Delete(Path.Combine(folder, "p.bin"));
            Assert.True(control.Download());
            // The wrapper's log confirms the second run finished, while the detached provider's
            // list stays at two entries.
            Assert.True(Ui.WaitFor(() => events.Count(e => e == "all True") == 2));
            Assert.Equal(2, seen.Count);
        }
    }
}
