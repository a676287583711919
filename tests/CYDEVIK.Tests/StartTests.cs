/*
 * Starts the whole program through its entry point on a single-apartment thread, lets a callback
 * inspect the main window once it is visible, then closes it so the message loop and thread end. F
 * and Call reach non-public instance fields and methods by reflection, and ViewerTests imports
 * them statically. The start test runs the program twice against one temporary config folder, so
 * the second run sees the window state written when the first one closed. Two further tests
 * round-trip a value through BinaryFile and a tag through the ControlTag panel.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Threading;
using System.Windows.Forms;
using Xunit;

// Windows Forms under Mono hangs when controls are made on several threads at once.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CYDEVIK.Tests
{
    public class StartTests
    {
        /// <summary>A private field or method of the program's objects, as the tests reach them.</summary>
        internal static object F(object o, string name) => o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);

        /// <summary>
        /// GetMethod searches by name only, so an overloaded name throws AmbiguousMatchException.
        /// An exception thrown inside the method comes back wrapped in TargetInvocationException.
        /// </summary>
        internal static object Call(object o, string name, params object[] args) => o.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, args);

        /// <summary>
        /// Runs Program.Main on a UI thread; look sees the main window once it is shown, then it is
        /// closed as a user closes it.
        /// </summary>
        internal static void RunMain(Action<FormMain> look)
        {
            // Set on the UI thread and rethrown on the test thread after Join, so a failed
            // assertion fails the test instead of escaping from the UI thread.
            Exception error = null;
            var thread = new Thread(() =>
            {
                EventHandler idle = null;
                // Runs on every idle pass of the message loop until a FormMain is visible. It
                // unhooks itself before calling look, so look runs only once.
                idle = (s, e) =>
                {
                    var form = Application.OpenForms.OfType<FormMain>().FirstOrDefault();
                    if (form == null || !form.Visible) return;
                    Application.Idle -= idle;
                    try { look(form); } catch (Exception ex) { error = ex; }
                    // Closed even when look threw, because closing the main window is what ends
                    // Main's message loop and lets Join return.
                    form.Close();
                };
                Application.Idle += idle;
                // Passing null as the argument list works only because Main takes no parameters.
                typeof(FormMain).Assembly.EntryPoint.Invoke(null, null);
            });
            // Windows Forms needs a single-threaded apartment for dialogs and OLE.
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            thread.Join();
            if (error != null) throw error;
        }

        [Fact]
        public void StartsAsViewerWithoutDongleAndRestoresTheWindow()
        {
            // AppState.xml goes to a folder of this test only.
            var root = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", root);
            string folder = null;
            RunMain(form =>
            {
                var tabs = form.Controls.OfType<TabControl>().Single();
                // Without a dongle only tabPage2 is left and the ts strip is hidden, while the ms
                // menu and the tsFloat strip stay visible.
                Assert.Equal(new[] { "tabPage2" }, tabs.TabPages.Cast<TabPage>().Select(p => p.Name));
                Assert.False(form.Controls["ts"].Visible);
                Assert.True(form.Controls["ms"].Visible && form.Controls["tsFloat"].Visible);
                folder = form.configFolderPath;
                // The window closes right after this callback, so 400x300 is what gets written to
                // AppState.xml and what the second run must restore.
                form.Bounds = new Rectangle(20, 20, 400, 300);
            });
            Assert.True(File.Exists(Path.Combine(folder, "AppState.xml")));
            RunMain(form => Assert.Equal(new Size(400, 300), form.Size));
            foreach (var dir in new[] { folder, root }.Where(Directory.Exists)) Directory.Delete(dir, true);
        }

        [Fact]
        public void BinaryFileReadsBackOnlyTheTypeAsked()
        {
            var path = Path.GetTempFileName();
            BinaryFile.Save(path, "00-11-22-33-44-55");
            Assert.Equal("00-11-22-33-44-55", BinaryFile.Load<string>(path));
            BinaryFile.Save(path, new Version(1, 2));
            // The file now holds a Version, so asking for a string throws instead of returning
            // some other type.
            Assert.Throws<SerializationException>(() => BinaryFile.Load<string>(path));
            File.Delete(path);
        }

        [Fact]
        public void TagPanelGivesBackTheTagItWasSet()
        {
            var tag = new ZeroTag { Model = "M1", Lot = "L2", Serial = "S3", Operator = "O4", Comment = "C5", Temperature = -5, Humidity = 40, Date = new DateTime(2024, 5, 6) };
            using (var panel = new ControlTag())
            {
                panel.SetTag(tag);
                var back = panel.GetTag();
                // Temperature and humidity come back as short, so the expected values are cast to
                // match.
                Assert.Equal(new object[] { "M1", "L2", "S3", "O4", "C5", (short)-5, (short)40, new DateTime(2024, 5, 6) },
                    new object[] { back.Model, back.Lot, back.Serial, back.Operator, back.Comment, back.Temperature, back.Humidity, back.Date });
            }
        }
    }
}
