/*
 * Drives the DXDC main window, FormMain, by reaching into its private fields and handlers through
 * reflection: Field reads state, Call invokes handlers with a null sender, and Menu clicks menu
 * items. Open shows a window and waits until it has recorded where its header and footer buttons
 * are, because Footer and the header tests click at offsets from those points. Menu items that
 * open modal dialogs block until the dialog closes, so the answer must be armed with Answer<T>
 * before the click. Answer<T> polls from a WinForms timer that keeps ticking inside the dialog's
 * modal loop. Some tests close the window and call Open again to check what the saved session
 * folder brings back.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using AxDownloadXProLib;
using DownloadXDemo;
using Xunit;

namespace DownloadXPro.Tests
{
    /// <summary>
    /// DXDC's jobs, driven through a shown FormMain: its context menu items, the footer's and
    /// header's mouse handlers at the buttons' positions, and its dialogs answered as a person
    /// would. Downloads land in a temporary current directory; the fixed session folder is
    /// cleared before and after each test.
    /// </summary>
    public sealed class DxdcTests : IDisposable
    {
        /// <summary>
        /// Private instance members, as used by Field, Call and the lookup of a row's _icon.
        /// </summary>
        private const BindingFlags Private = BindingFlags.Instance | BindingFlags.NonPublic;
        /// <summary>
        /// A fixed path, cleared in the constructor and in Dispose, so a list left behind by
        /// another run is not loaded into a new window.
        /// </summary>
        private static readonly string Session = Path.Combine(Path.GetTempPath(), "session_B12193CA-C916-415A-BED0-F0D526899A5C");
        private readonly string oldDirectory = Environment.CurrentDirectory;
        private readonly string directory = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        private readonly TestServer server = new TestServer();
        /// <summary>
        /// Not readonly because Open replaces the window when a test reopens it.
        /// </summary>
        private FormMain form;

        public DxdcTests()
        {
            // Cleared before the first window is created, so Open starts with an empty list.
            ClearSession();
            Directory.CreateDirectory(directory);
            Environment.CurrentDirectory = directory;
            Open();
        }

        public void Dispose()
        {
            form.Dispose();
            server.Dispose();
            Environment.CurrentDirectory = oldDirectory;
            Directory.Delete(directory, true);
            ClearSession();
        }

        private static void ClearSession()
        {
            if (Directory.Exists(Session))
                Directory.Delete(Session, true);
        }

        /// <summary>Shows a new main window and waits until its header and footer are painted.</summary>
        private void Open()
        {
            form = new FormMain();
            form.Show();
            // Both points are empty until the window has set them, and every click helper adds its
            // offsets to them.
            Assert.True(Ui.WaitFor(() => !Field<Point>("_footerButtonsLocation").IsEmpty && !Field<Point>("_headerButtonsLocation").IsEmpty));
        }

        private T Field<T>(string name)
        {
            // GetField returns null for an unknown name, and the GetValue call then throws
            // NullReferenceException.
            return (T)typeof(FormMain).GetField(name, Private).GetValue(form);
        }

        private void Call(string method, params object[] args)
        {
            typeof(FormMain).GetMethod(method, Private).Invoke(form, args);
        }

        private AxDownloadX Control
        {
            get { return Field<AxDownloadX>("dwxFiles"); }
        }

        private List<DownloadListItem> Items
        {
            get { return Field<List<DownloadListItem>>("_fileDownloadListItems"); }
        }

        private bool InProgress
        {
            get { return Field<bool>("_isDownloadInProgress"); }
        }

        private void Menu(string item)
        {
            // Menu items are private fields; PerformClick runs their handlers without opening the
            // context menu.
            Field<ToolStripMenuItem>(item).PerformClick();
        }

        /// <summary>Clicks the footer's button at (x, y) of the footer buttons image.</summary>
        private void Footer(int x, int y)
        {
            Point at = Field<Point>("_footerButtonsLocation");
            // The offsets are measured from the footer buttons' origin. In these tests (18, 15)
            // adds a file, (59, 14) starts or stops a download, and (100, 15) opens file
            // management.
            Call("pbFooter_MouseClick", null, new MouseEventArgs(MouseButtons.Left, 1, at.X + x, at.Y + y, 0));
        }

        private MouseEventArgs HeaderAt(int x, int y, int clicks = 1)
        {
            // Unlike Footer, these coordinates are not offset; callers add _headerButtonsLocation
            // themselves where needed.
            return new MouseEventArgs(MouseButtons.Left, clicks, x, y, 0);
        }

        /// <summary>Answers the next dialog of type T that shows, from a timer of the modal loop.</summary>
        private static void Answer<T>(Action<T> answer) where T : Form
        {
            // A WinForms timer ticks on the UI thread, including inside a dialog's modal loop, so
            // it can reach the dialog the pending click is about to show.
            Timer timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                T dialog = Application.OpenForms.OfType<T>().FirstOrDefault(d => d.Visible);
                // The dialog has not appeared yet, so polling continues on the next tick.
                if (dialog == null)
                    return;
                // Disposed before answering so the answer runs only once, even if it raises
                // message boxes that pump messages.
                timer.Dispose();
                answer(dialog);
            };
            timer.Start();
        }

        private static T Find<T>(Form dialog, string name) where T : System.Windows.Forms.Control
        {
            return (T)dialog.Controls.Find(name, true)[0];
        }

        private static void AnswerAddFile(string url, string displayName = "")
        {
            Answer<FormFile>(d =>
            {
                Find<TextBox>(d, "txtFileURL").Text = url;
                Find<TextBox>(d, "txtDisplayFileName").Text = displayName;
                Find<Button>(d, "btnOK").PerformClick();
            });
        }

        private void AddFile(string url)
        {
            AnswerAddFile(url);
            // The answer is armed first, because the menu click blocks until the dialog closes.
            Menu("miAddFile");
        }

        private void DownloadAndWait()
        {
            Menu("miDownload");
            // The in-progress flag is set as soon as the click returns; the test then waits for
            // the run to end.
            Assert.True(InProgress);
            Assert.True(Ui.WaitFor(() => !InProgress));
        }

        private string[] Parts()
        {
            // Partial downloads are stored as .part files in the session folder; an absent folder
            // counts as none.
            return Directory.Exists(Session) ? Directory.GetFiles(Session, "*.part") : new string[0];
        }

        [Fact]
        public void AddFileFromMenuAndFooterAddsRowsWithIconAndName()
        {
            // The first row takes the given display name; the second has none and takes "b.txt",
            // the last segment of its URL.
            AnswerAddFile(server.Add("a.bin", TestServer.Content(10)), "Alpha.bin");
            Menu("miAddFile");
            AnswerAddFile(server.Add("dir/b.txt", TestServer.Content(10)));
            Footer(18, 15);

            Assert.Equal(new[] { "Alpha.bin", "b.txt" }, Items.Select(i => i.FileName));
            // Rows are stacked 29 pixels apart, starting at 0.
            Assert.Equal(new[] { 0, 29 }, Items.Select(i => i.Top));
            Assert.All(Items, i => Assert.NotNull(typeof(DownloadListItem).GetField("_icon", Private).GetValue(i)));
            Assert.All(Items, i => Assert.Equal(FileDownloadState.PendingDownload, i.DownloadState));
            TransparentPanel shadow = Field<TransparentPanel>("_tpShadow");
            Assert.True(shadow.Visible);
            // The shadow panel is shown just below the second row.
            Assert.Equal(59, shadow.Top);
            Assert.Equal("2", Control.GetFileInfo(-1, (short)FileProperty.FileCount));
        }

        [Fact]
        public void AddFileRefusesAListedUrlAndShowsTheControlsErrorStayingOpen()
        {
            string url = server.Add("a.bin", TestServer.Content(10));
            AddFile(url);
            // The first URL trims to the listed one and gets the window's own duplicate message;
            // "no address" is refused by the control, whose error text is expected.
            foreach (string refused in new[] { " " + url, "no address" })
            {
                List<string> boxes = null;
                bool stayedOpen = false;
                Answer<FormFile>(d =>
                {
                    Find<TextBox>(d, "txtFileURL").Text = refused;
                    boxes = Ui.AnswerMessageBoxes(() => Find<Button>(d, "btnOK").PerformClick(), 1);
                    // Read after the box is answered, to show that a refused entry leaves the
                    // dialog open; it is then cancelled.
                    stayedOpen = d.Visible;
                    Find<Button>(d, "btnCancel").PerformClick();
                });
                Menu("miAddFile");
                Assert.Equal(refused.Trim() == url ? "The file is already in the list." : Control.GetLastErrorDesc(), boxes.Single());
                Assert.True(stayedOpen);
            }
            // Neither refusal added a row or a file to the control.
            Assert.Single(Items);
            Assert.Equal("1", Control.GetFileInfo(-1, (short)FileProperty.FileCount));
        }

        [Fact]
        public void DownloadFetchesTheFilesWithProgressInTheRows()
        {
            // A 100 ms chunk delay keeps the first file running long enough to be seen as
            // Downloading with some bytes.
            server.ChunkDelay = 100;
            byte[] data = TestServer.Content(200000);
            AddFile(server.Add("a.bin", data));
            AddFile(server.Add("b.bin", TestServer.Content(1000)));
            Footer(59, 14);

            Assert.True(InProgress);
            Assert.True(Ui.WaitFor(() => Items[0].DownloadState == FileDownloadState.Downloading && Items[0].FileDownloadedSize > 0));
            // The size comes from the server's response and is already known while the download
            // runs.
            Assert.Equal(200000, Items[0].FileSize);
            Assert.True(Ui.WaitFor(() => !InProgress));
            Assert.All(Items, i => Assert.Equal(FileDownloadState.Completed, i.DownloadState));
            Assert.Equal(new long[] { 200000, 1000 }, Items.Select(i => i.FileDownloadedSize));
            Assert.Equal(data, File.ReadAllBytes(Path.Combine(directory, "a.bin")));
        }

        [Fact]
        public void ASecondPressStopsAndWhileRunningOnlyStopIsOffered()
        {
            // A 200 ms delay keeps the download running while the menu state and the stop are
            // checked.
            server.ChunkDelay = 200;
            AddFile(server.Add("a.bin", TestServer.Content(400000)));
            Menu("miDownload");
            Assert.True(Ui.WaitFor(() => Items[0].FileDownloadedSize > 0));
            // Called directly to refresh the menu as opening it would: while running it offers
            // only stop, and adding is disabled.
            Call("cmDownloadList_Opening", null, new CancelEventArgs());
            Assert.Equal("&Stop Download", Field<ToolStripMenuItem>("miDownload").Text);
            Assert.False(Field<ToolStripMenuItem>("miAddFile").Enabled);

            // A second press of the same footer button stops the run; the status becomes "2" and
            // one partial file stays in the session folder.
            Footer(59, 14);
            Assert.False(InProgress);
            Assert.Equal("2", Control.GetFileInfo(Items[0].FileId, (short)FileProperty.Status));
            Assert.False(File.Exists(Path.Combine(directory, "a.bin")));
            Assert.Single(Parts());
            Call("cmDownloadList_Opening", null, new CancelEventArgs());
            Assert.Equal("&Download", Field<ToolStripMenuItem>("miDownload").Text);
        }

        [Fact]
        public void AFailingUrlShowsItsErrorOnceAndAnExistingFileNone()
        {
            string missing = server.BaseUrl + "missing.bin";
            AddFile(missing);
            AddFile(server.Add("here.bin", TestServer.Content(10)));
            // Written after the add, so the existing target is what the download finds.
            File.WriteAllText(Path.Combine(directory, "here.bin"), "old");

            List<string> boxes = Ui.AnswerMessageBoxes(() =>
            {
                DownloadAndWait();
                // The condition never holds, so this only waits out its limit, giving any late
                // second message box time to appear within the call.
                Ui.WaitFor(() => false, 700);
            }, 1);

            Assert.Equal(FileDownloadState.Failed, Items[0].DownloadState);
            Assert.Equal(FileDownloadState.Completed, Items[1].DownloadState);
            // 3 is the byte length of "old": the existing file is marked completed with its own
            // size and is not fetched.
            Assert.Equal(3, Items[1].FileDownloadedSize);
            string box = Assert.Single(boxes);
            Assert.StartsWith("File download failed: ", box);
            Assert.Contains("404", box);
            Assert.EndsWith(missing, box);
        }

        [Fact]
        public void StartListsTheFilesAnEarlierRunLeftWithTheirStatesAndSizes()
        {
            AddFile(server.Add("a.bin", TestServer.Content(3000)));
            AddFile(server.BaseUrl + "missing.bin");
            // One message box is expected, for the missing file.
            Ui.AnswerMessageBoxes(DownloadAndWait, 1);
            form.Close();
            form.Dispose();

            // The new window rebuilds its rows from the session the closed window left, with the
            // same states, sizes and row positions.
            Open();
            Assert.Equal(new[] { "a.bin", "missing.bin" }, Items.Select(i => i.FileName));
            Assert.Equal(FileDownloadState.Completed, Items[0].DownloadState);
            Assert.Equal(FileDownloadState.Failed, Items[1].DownloadState);
            Assert.Equal(3000, Items[0].FileSize);
            Assert.Equal(3000, Items[0].FileDownloadedSize);
            Assert.Equal(new[] { 0, 29 }, Items.Select(i => i.Top));
        }

        [Fact]
        public void ClosingAfterAnUndownloadedListChangeClearsThePartialFiles()
        {
            server.ChunkDelay = 200;
            AddFile(server.Add("a.bin", TestServer.Content(400000)));
            Menu("miDownload");
            Assert.True(Ui.WaitFor(() => Items[0].FileDownloadedSize > 0));
            // The second press stops the run, leaving one .part file that survives the close.
            Menu("miDownload");
            form.Close();
            Assert.Single(Parts());

            Open();
            // Changing the list without downloading it means the next close removes the partial
            // files.
            AddFile(server.Add("b.bin", TestServer.Content(10)));
            form.Close();
            Assert.Empty(Parts());
        }

        [Fact]
        public void ManageFilesRemovesTheCheckedFilesAndRestacksTheRows()
        {
            // Two URLs share the file name a.bin from different paths, so removal is checked by
            // position rather than by name.
            foreach (string name in new[] { "a.bin", "sub/a.bin", "c.bin" })
                AddFile(server.Add(name, TestServer.Content(10)));
            int removed = Items[1].FileId;
            Answer<FormManageFiles>(d =>
            {
                Find<CheckedListBox>(d, "clbFiles").SetItemChecked(1, true);
                Find<Button>(d, "btnRemove").PerformClick();
            });
            // Removing row 1 restacks the remaining rows at 0 and 29, moves the shadow below them,
            // and drops the file from the control.
            Footer(100, 15);

            Assert.Equal(new[] { "a.bin", "c.bin" }, Items.Select(i => i.FileName));
            Assert.Equal(new[] { 0, 29 }, Items.Select(i => i.Top));
            Assert.Equal(59, Field<TransparentPanel>("_tpShadow").Top);
            Assert.Equal("-2", Control.GetFileInfo(removed, (short)FileProperty.URL));
            Assert.Equal("2", Control.GetFileInfo(-1, (short)FileProperty.FileCount));

            Answer<FormManageFiles>(d =>
            {
                Find<CheckedListBox>(d, "clbFiles").SetItemChecked(0, true);
                Find<CheckedListBox>(d, "clbFiles").SetItemChecked(1, true);
                Find<Button>(d, "btnRemove").PerformClick();
            });
            Menu("miManageFiles");
            Assert.Empty(Items);
            Assert.False(Field<TransparentPanel>("_tpShadow").Visible);
            // After every row is removed, the list panel is left holding a single control.
            Assert.Equal(1, Field<TransparentPanel>("pnDownloadList").Controls.Count);
        }

        [Fact]
        public void ProxySettingsStoreAndApplyEachProtocolsProxy()
        {
            int ftpMethods = 0;
            Answer<FormProxySettings>(d =>
            {
                Find<TextBox>(d, "txtProxyHost").Text = "proxy.test";
                Find<TextBox>(d, "txtProxyPort").Text = "8080";
                Find<TextBox>(d, "txtProxyUserName").Text = "bob";
                // HTTP's values are set first; switching the protocol to 2 changes the method list
                // and the fields, which are then filled again for that protocol.
                Find<ComboBox>(d, "cmbProxyMethod").SelectedIndex = 1;
                Find<ComboBox>(d, "cmbProxyProtocol").SelectedIndex = 2;
                ftpMethods = Find<ComboBox>(d, "cmbProxyMethod").Items.Count;
                Find<TextBox>(d, "txtProxyHost").Text = "ftp.proxy";
                Find<ComboBox>(d, "cmbProxyMethod").SelectedIndex = 4;
                Find<Button>(d, "btnOK").PerformClick();
            });
            // OK applies each protocol's settings to the control.
            Menu("miProxySettings");

            Assert.Equal(8, ftpMethods);
            Assert.Equal("proxy.test:8080", Control.GetProxy(0, (short)ProxyParam.HostPort));
            Assert.Equal("bob", Control.GetProxy(0, (short)ProxyParam.UserName));
            Assert.Equal("1", Control.GetProxy(0, (short)ProxyParam.Method));
            Assert.Equal("ftp.proxy", Control.GetProxy(2, (short)ProxyParam.HostPort));
            Assert.Equal("4", Control.GetProxy(2, (short)ProxyParam.Method));
            // The window also keeps the port in its own settings array for protocol 0.
            Assert.Equal(8080, Field<ProxySettings[]>("_defaultProtocolProxySettings")[0].Port);
        }

        [Fact]
        public void ARefusedProxyShowsTheControlsErrorAndKeepsTheDialogOpen()
        {
            List<string> boxes = null;
            bool stayedOpen = false;
            Answer<FormProxySettings>(d =>
            {
                Find<TextBox>(d, "txtProxyHost").Text = "proxy.test";
                // 70000 is above 65535, so the control refuses it, and its message names the
                // limit.
                Find<TextBox>(d, "txtProxyPort").Text = "70000";
                boxes = Ui.AnswerMessageBoxes(() => Find<Button>(d, "btnOK").PerformClick(), 1);
                stayedOpen = d.Visible;
                Find<Button>(d, "btnCancel").PerformClick();
            });
            Menu("miProxySettings");
            Assert.Contains("65535", boxes.Single());
            Assert.True(stayedOpen);
            // The refused proxy never reached the control.
            Assert.Equal("", Control.GetProxy(0, (short)ProxyParam.HostPort));
        }

        [Fact]
        public void TheHeaderMovesAndClosesTheWindowAndTheGripResizesIt()
        {
            PictureBox footer = Field<PictureBox>("pbFooter");
            Point buttons = Field<Point>("_headerButtonsLocation");
            Point location = form.Location;
            Size size = form.Size;

            // A press on the header's buttons area does not start a drag, so no capture point is
            // recorded.
            Call("pbHeader_MouseDown", null, HeaderAt(buttons.X + 84, 20));
            Assert.True(Field<Point>("_mouseCaptureLocation").IsEmpty);
            Call("pbHeader_MouseDown", null, HeaderAt(100, 20));
            Call("pbHeader_MouseMove", null, HeaderAt(130, 35));
            Call("pbHeader_MouseUp", null, HeaderAt(130, 35));
            // Down at (100, 20) and moving to (130, 35) shifts the window by (30, 15).
            Assert.Equal(new Point(location.X + 30, location.Y + 15), form.Location);

            // The grip is pressed 6 pixels inside the footer's bottom-right corner; moving to
            // Width + 44 and Height + 34 is a change of (50, 40), which the window's size takes
            // on.
            Call("pbFooter_MouseDown", null, new MouseEventArgs(MouseButtons.Left, 1, footer.Width - 6, footer.Height - 6, 0));
            Call("pbFooter_MouseMove", null, new MouseEventArgs(MouseButtons.Left, 0, footer.Width + 44, footer.Height + 34, 0));
            Call("pbFooter_MouseUp", null, new MouseEventArgs(MouseButtons.Left, 1, footer.Width + 44, footer.Height + 34, 0));
            Assert.Equal(new Size(size.Width + 50, size.Height + 40), form.Size);

            // Clicking the header button at this offset closes the window; a closed window may be
            // disposed or only hidden, so the assertion accepts either.
            Call("pbHeader_MouseClick", null, HeaderAt(buttons.X + 84, buttons.Y + 11));
            Assert.True(form.IsDisposed || !form.Visible);
        }
    }
}
