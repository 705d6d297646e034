/*
 * Drives the C# demo window end to end: each test gets a fresh Form1, presses its buttons, fills
 * its boxes, and checks the embedded AxDownloadX control and the files it writes. The constructor
 * moves the process's current directory into a new random temp folder before showing the form, so
 * the demo's downloads land there. Dispose restores that directory and deletes the folder and the
 * session folder. Files come from a TestServer owned by the test. Message boxes raised by a click
 * are answered through Ui.AnswerMessageBoxes, and the tests compare the texts it returns.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using AxDownloadXProLib;
using DownloadXProDemo_CSharp;
using Xunit;

namespace DownloadXPro.Tests
{
    /// <summary>
    /// The C# demo's jobs, clicked through the buttons of a shown Form1; downloads land in a
    /// temporary current directory.
    /// </summary>
    public sealed class DemoCSharpTests : IDisposable
    {
        /// <summary>
        /// The name is fixed and static, so every test instance shares this one folder; Dispose
        /// deletes it so one test's saved list cannot carry into the next.
        /// </summary>
        private static readonly string Session = Path.Combine(Path.GetTempPath(), "session-C1B8BBF5-7208-4528-92C2-B2C806246B3E");
        /// <summary>
        /// Field initializers run before the constructor body, so this holds the directory from
        /// before the switch, and Dispose can put it back.
        /// </summary>
        private readonly string oldDirectory = Environment.CurrentDirectory;
        private readonly string directory = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        private readonly TestServer server = new TestServer();
        /// <summary>
        /// Built during field initialization but shown only after the current directory has been
        /// switched.
        /// </summary>
        private readonly Form1 form = new Form1();
        private readonly AxDownloadX control;

        public DemoCSharpTests()
        {
            Directory.CreateDirectory(directory);
            // Set before Show, because the tests read the demo's downloads from this folder by
            // plain file name.
            Environment.CurrentDirectory = directory;
            form.Show();
            // Find searches the whole control tree; the control is looked up by its designer name.
            control = Find<AxDownloadX>("DownloadX");
            // The control saves its list at each change; keep it in the demo's session folder.
            control.DownloadSessionTempSubfolder = Path.GetFileName(Session);
        }

        public void Dispose()
        {
            form.Dispose();
            server.Dispose();
            // Restored before the delete, because Windows will not delete a directory that is
            // still a process's current directory.
            Environment.CurrentDirectory = oldDirectory;
            Directory.Delete(directory, true);
            // A completed download leaves no session folder, as
            // DownloadEndsWithItsMessageAndTheFile checks, so the folder may already be gone.
            if (Directory.Exists(Session))
                Directory.Delete(Session, true);
        }

        private T Find<T>(string name) where T : Control
        {
            // Controls.Find with searchAllChildren true returns every match; indexing [0] throws
            // if none is found, and the cast throws on a wrong type.
            return (T)form.Controls.Find(name, true)[0];
        }

        /// <summary>Clicks the button and returns the texts of the message boxes it shows.</summary>
        private List<string> Click(string button, int boxes = 0)
        {
            // boxes is how many message boxes the click is expected to raise; with the default of
            // 0 the returned list should be empty.
            return Ui.AnswerMessageBoxes(() => Find<Button>(button).PerformClick(), boxes);
        }

        private void AddFile(string url)
        {
            Find<TextBox>("txtFileURL").Text = url;
            // An empty list means the demo raised no error box, so the URL was accepted.
            Assert.Empty(Click("btnAddFile"));
        }

        /// <summary>The control's list of files.</summary>
        private ListView List()
        {
            // GetOcx returns the hosted control object; Single throws unless its children hold
            // exactly one ListView.
            return ((Control)control.GetOcx()).Controls.OfType<ListView>().Single();
        }

        private string[] Headers()
        {
            return List().Columns.Cast<ColumnHeader>().Select(c => c.Text).ToArray();
        }

        [Fact]
        public void ColumnButtonsMoveColumnsAndTheControlShowsThem()
        {
            ListBox current = Find<ListBox>("lbCurrentColumns");
            // The control starts with 12 columns, which is also the count removed in
            // EndColumnsStayPutAndRemovingAllLeavesNoColumns.
            Assert.Equal(12, Headers().Length);
            current.SelectedIndex = 0;
            Click("btnColumnRemove");
            // The removed entry moves to the available list and is selected there.
            Assert.Equal("File name", Find<ListBox>("lbAvailableColumns").SelectedItem.ToString());
            current.SelectedIndex = 1;
            // The selection follows the moved entry. Up then down cancel out, and the second down
            // leaves column 2 one place lower, so 3 comes before 2. The expected string also ends
            // with the removed column 0, and the headers show File name last.
            Click("btnColumnUp");
            Click("btnColumnDown");
            Click("btnColumnDown");
            Click("btnColumnSet");
            Assert.Equal("1;3;2;4;5;6;7;8;9;10;11;0", control.Columns);
            Assert.Equal(new[] { "File size (KB)", "Downloaded percent", "Downloaded size (KB)" }, Headers().Take(3));
            Assert.Equal("File name", Headers().Last());
        }

        [Fact]
        public void EndColumnsStayPutAndRemovingAllLeavesNoColumns()
        {
            ListBox current = Find<ListBox>("lbCurrentColumns");
            current.SelectedIndex = 0;
            Click("btnColumnUp");
            // Up on the first entry and down on the last (index 11 of 12) are expected to change
            // nothing, as the next two asserts check.
            current.SelectedIndex = 11;
            Click("btnColumnDown");
            Assert.Equal("File name", current.Items[0].ToString());
            Assert.Equal(11, current.SelectedIndex);
            // Removing index 0 twelve times empties a 12-entry list; Set is not pressed, so the
            // emptied column string reaches the control through the removals themselves.
            for (int i = 0; i < 12; i++)
            {
                current.SelectedIndex = 0;
                Click("btnColumnRemove");
            }
            Assert.Equal("", control.Columns);
            Assert.Empty(Headers());
        }

        [Fact]
        public void ShowProgressBarShowsAndHidesTheBar()
        {
            CheckBox box = Find<CheckBox>("chbShowProgressBar");
            // CheckBox has no PerformClick, so the protected Control.OnClick is invoked by
            // reflection. It toggles the box the way a user click does and raises the demo's
            // handler.
            MethodInfo onClick = typeof(Control).GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic);
            ProgressBar bar = ((Control)control.GetOcx()).Controls.OfType<ProgressBar>().Single();
            // The box starts checked, so the first click unchecks it.
            onClick.Invoke(box, new object[] { EventArgs.Empty });
            Assert.False(box.Checked);
            // GetProgressBar(0) reads 0 while the bar is hidden and 1 once it is shown again.
            Assert.Equal(0, control.GetProgressBar(0));
            Assert.False(bar.Visible);
            onClick.Invoke(box, new object[] { EventArgs.Empty });
            Assert.Equal(1, control.GetProgressBar(0));
            Assert.True(bar.Visible);
        }

        [Fact]
        public void AddFileAddsARowAndAnEmptyUrlIsRefused()
        {
            // The display name is set before adding, so it becomes the row's text instead of the
            // URL's file name.
            Find<TextBox>("txtDisplayFileName").Text = "shown.bin";
            AddFile(server.Add("a.bin", TestServer.Content(1000)));
            // After a successful add the demo empties the URL box, so the next click submits an
            // empty URL.
            Assert.Equal("", Find<TextBox>("txtFileURL").Text);
            Assert.Equal("shown.bin", List().Items.Cast<ListViewItem>().Single().Text);
            List<string> texts = Click("btnAddFile", 1);
            Assert.Equal(new[] { "The file cannot be added:\r\n\r\n" + control.GetLastErrorDesc() }, texts);
            // This guards the previous comparison: with an empty description, the expected text
            // would be only the fixed prefix.
            Assert.NotEqual("", control.GetLastErrorDesc());
        }

        [Fact]
        public void ClearEmptiesTheList()
        {
            AddFile(server.Add("a.bin", TestServer.Content(1000)));
            AddFile(server.Add("b.bin", TestServer.Content(1000)));
            Click("btnClearFiles");
            Assert.Empty(List().Items);
            Assert.Equal("0", control.GetFileInfo(-1, 7));
        }

        [Fact]
        public void ChoosingAProtocolFillsItsMethods()
        {
            ComboBox protocol = Find<ComboBox>("cmbProxyProtocol"), method = Find<ComboBox>("cmbProxyMethod");
            // Before any protocol is chosen, the method list holds the two entries shown here.
            Assert.Equal(new[] { "Standard", "HTTP CONNECT (tunneling)" }, method.Items.Cast<object>().Select(i => i.ToString()));
            Find<TextBox>("txtProxyHost").Text = "proxy";
            // Choosing protocol 3 fills eight methods, selects "SITE host", and empties the host
            // box.
            protocol.SelectedIndex = 3;
            Assert.Equal(8, method.Items.Count);
            Assert.Equal("SITE host", method.Text);
            Assert.Equal("", Find<TextBox>("txtProxyHost").Text);
            protocol.SelectedIndex = 1;
            Assert.Equal("HTTP CONNECT (tunneling)", method.Items[1].ToString());
        }

        [Fact]
        public void SetProxyTakesTheProxyAndABadPortIsRefused()
        {
            // GetProxy(2, 0) is then expected as "host:port" and GetProxy(2, 3) as the chosen
            // method index, "4".
            Find<ComboBox>("cmbProxyProtocol").SelectedIndex = 2;
            Find<ComboBox>("cmbProxyMethod").SelectedIndex = 4;
            Find<TextBox>("txtProxyHost").Text = "127.0.0.1";
            Find<TextBox>("txtProxyPort").Text = "3128";
            Assert.Empty(Click("btnSetProxy"));
            Assert.Equal("127.0.0.1:3128", control.GetProxy(2, 0));
            Assert.Equal("4", control.GetProxy(2, 3));
            // A non-numeric port is refused with one message box that starts with the demo's
            // prefix.
            Find<TextBox>("txtProxyPort").Text = "port";
            Assert.StartsWith("The proxy cannot be set:\r\n\r\n", Click("btnSetProxy", 1).Single());
        }

        [Fact]
        public void DownloadEndsWithItsMessageAndTheFile()
        {
            byte[] data = TestServer.Content(100000);
            AddFile(server.Add("a.bin", data));
            // Waiting for exactly one box holds the call until the completion message appears, so
            // the file is complete when read.
            Assert.Equal(new[] { "Download completed successfully!" }, Click("btnDownload", 1));
            Assert.Equal(data, File.ReadAllBytes(Path.Combine(directory, "a.bin")));
            Assert.False(Directory.Exists(Session));
        }

        [Fact]
        public void AFailingUrlIsNamedInTheErrorList()
        {
            AddFile(server.Add("a.bin", TestServer.Content(1000)));
            AddFile(server.BaseUrl + "missing.bin");
            string text = Click("btnDownload", 1).Single();
            Assert.StartsWith("Download failed with the following errors:\r\n\r\n\r\n" + server.BaseUrl + "missing.bin --> ", text);
            Assert.Contains("404", text);
            // Each failed URL gets one " --> " line, so a count of 1 shows the served a.bin was
            // not listed; the text is passed as the failure message.
            Assert.True(text.Split('\n').Count(l => l.Contains(" --> ")) == 1, text);
        }

        [Fact]
        public void StopStopsAndResumeFinishesTheFile()
        {
            byte[] data = TestServer.Content(400000);
            // A 40 ms delay per chunk keeps the 400000-byte download running long enough to be
            // stopped part way.
            server.ChunkDelay = 40;
            AddFile(server.Add("a.bin", data));
            int resumed = 0;
            control.OnFileDownloadResume += (s, e) => resumed++;
            Click("btnDownload");
            // Property 4 of file 0 is read as a byte count; once it passes zero the transfer has
            // started.
            Assert.True(Ui.WaitFor(() => long.Parse(control.GetFileInfo(0, 4)) > 0));
            Assert.StartsWith("Download failed", Click("btnStopDownload", 1).Single());
            // A stopped download leaves no target file.
            Assert.False(File.Exists(Path.Combine(directory, "a.bin")));
            server.ChunkDelay = 0;
            // The delay is cleared first so the resumed download ends quickly; the resume event
            // must fire exactly once.
            Assert.Equal(new[] { "Download completed successfully!" }, Click("btnResumeDownload", 1));
            Assert.Equal(1, resumed);
            Assert.Equal(data, File.ReadAllBytes(Path.Combine(directory, "a.bin")));
        }
    }
}
