/*
 * Tests the main program with xUnit. Most tests start it through StartTests.RunMain and reach
 * private fields and methods through F and Call, or private properties through P. They check
 * set-up validation, a full measurement against an analyzer process on a local TCP port, saving
 * and restoring the set-up, clearing results, cell stepping order and trigger timing. xUnit
 * creates an instance per test, so each test gets its own temporary folder, which Dispose deletes
 * after killing any analyzer process started.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CYDEVIK.Properties;
using EmcScan;
using Xunit;
using static CYDEVIK.Tests.StartTests;

namespace CYDEVIK.Tests
{
    /// <summary>Set-up and measuring, begun behind the licence check on the objects FormMain made.</summary>
    public class MeasureTests : IDisposable
    {
        readonly string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        Process standIn;

        public MeasureTests()
        {
            Directory.CreateDirectory(dir);
            // Under Mono the per-user configuration folder comes from XDG_CONFIG_HOME, so the
            // program's settings land in this test's folder.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", dir);
            // The folder of xSaDefine, as at a start.
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory;
        }

        public void Dispose()
        {
            standIn?.Kill();
            Directory.Delete(dir, true);
        }

        /// <summary>
        /// Reads a non-public instance property by name; a wrong name makes GetProperty return null
        /// and the call throw.
        /// </summary>
        static T P<T>(ControlSaCondition c, string name) => (T)c.GetType().GetProperty(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(c);

        /// <summary>Runs act, closing any message box; gives the last box's texts.</summary>
        static string Message(Action act)
        {
            string text = null;
            // A Windows Forms timer ticks only while messages are pumped on the UI thread, and a
            // modal box runs its own message loop, so the ticks continue while act waits on the
            // box.
            var timer = new System.Windows.Forms.Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                var box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Modal && f.Visible);
                if (box == null) return;
                // Joins every string field of the box form with "|", which takes in its text and
                // caption. Each box overwrites text, so only the last is returned, and null means
                // no box appeared.
                text = string.Join("|", box.GetType().GetFields(BindingFlags.NonPublic | BindingFlags.Instance).Select(f => f.GetValue(box)).OfType<string>());
                box.Close();
            };
            timer.Start();
            act();
            timer.Dispose();
            return text;
        }

        [Fact]
        public void StartRefusesASetUpWithoutImageAreaOrLayer() => StartTests.RunMain(form =>
        {
            ((TabControl)F(form, "tabControl")).TabPages.Add((TabPage)F(form, "settingTab"));
            var carea = (ControlArea)F(form, "carea");
            var box = (PictureBox)F(carea, "pictureBox");
            Func<string> start = () => Message(() => Assert.False(carea.ValidateConfiguration()));
            Assert.Contains(Resources.ConfigurationNoImage, start());
            box.BackgroundImage = new Bitmap(40, 30);
            Assert.Contains(Resources.ConfigurationNoArea, start());
            // A drag from the middle to past the corner ends at the image's corner.
            var size = box.ClientSize;
            // For a 200 × 150 client area, the mouse goes down at (100, 75) and up at (200, 150).
            foreach (var (name, k) in new[] { ("OnMouseDown", 1), ("OnMouseUp", 2) })
                Call(box, name, new MouseEventArgs(MouseButtons.Left, 1, size.Width * k / 2, size.Height * k / 2, 0));
            Assert.Contains(Resources.ConfigurationNoLayer, start());
            ((TextBox)F(carea, "txtLayer")).Lines = new[] { "", "Top" };
            Assert.True(carea.ValidateConfiguration());
            var a = carea.GetArea();
            // The blank layer line is dropped, and the drag reached the right and bottom edges
            // while its left edge lies near half the width.
            Assert.Equal(("Top", 1f, 1f), (string.Join(",", a.Layers), a.RatioR, a.RatioB));
            Assert.InRange(a.RatioL, .45f, .55f);
        });

        [Fact]
        public void MeasuresACellAgainstTheAnalyzerAndStepsOn()
        {
            // Climbs from the test output folder to the repository root and picks the analyzer
            // build of the same configuration, named by the folder above the output folder.
            var exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "SaStandIn", "bin",
                new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory).Parent.Name, "net48", "SaStandIn.exe");
            standIn = Process.Start(new ProcessStartInfo("mono", $"\"{exe}\" 0") { UseShellExecute = false, RedirectStandardOutput = true });
            var address = "TCPIP0::" + standIn.StandardOutput.ReadLine().Split(' ').Last().Replace(":", "::") + "::SOCKET";
            StartTests.RunMain(form =>
            {
                var cond = form.SaContCond;
                Assert.Equal(("ScpiSA", "ScpiSA"), (form.cinst.GetInstrumentName(), cond.SaDef.Name));
                form.cinst.SetAddress(address);
                Assert.Equal(address, P<TextBox>(cond, "tbAddress").Text);
                P<Control>(cond, "NumericStart").Text = "200MHz";
                P<Control>(cond, "numericStop").Text = "0.4GHz";
                ((ControlArea)F(form, "carea")).SetArea(new ZeroArea { Rows = 2, Columns = 2, Layers = new[] { "Top" }, Image = new Bitmap(40, 30), RatioR = 1, RatioB = 1, Border = Color.Black, Selection = Color.Red, BorderWidth = 1, SelectionWidth = 1, SelectionRadius = 1 });

                // Start after its licence check: set up and read back, a new result over the area.
                var sa = form.GetMainContSA();
                sa.saDefine = cond.SaDef;
                sa.SaCond = cond.SaCond;
                sa.ZeroOpen(address);
                sa.ZeroSetup(ref form.SaContCond);
                // Both values come from the analyzer's reset state: 1001 sweep points, and a 0.1 s
                // sweep time read back as 100 ms.
                Assert.Equal((1001, 100.0), (sa.TPoints, sa.SweepTms));
                var data = (ZeroData)F(form, "data");
                form.ctrace.Param = data.Inst = ZeroSAP.From(form.cinst.ZeroGetParameter(cond.SaCond));
                data.Result = new ZeroResult();
                var cmap = (ControlMap)F(form, "cmap");
                cmap.SetArea(data.Area = ((ControlArea)F(form, "carea")).GetArea());
                // Measuring hides the settings tab and shows the view.
                var tabs = (TabControl)F(form, "tabControl");
                tabs.TabPages.Insert(0, (TabPage)F(form, "settingTab"));
                tabs.SelectedIndex = 1;
                tabs.SelectedIndex = 0;
                Call(form, "ManageControl", true);
                // ManageControl(true) must remove the settings tab and leave the view visible.
                Assert.Equal((1, true), (tabs.TabPages.Count, ((TabPage)F(form, "viewTab")).Visible));

                // Mono's Windows Forms context posts to the process's first UI thread (maybe ended).
                SynchronizationContext.SetSynchronizationContext(new FormContext(form));
                Assert.Null(Message(() =>
                {
                    Call(F(form, "trigger"), "OnFire", EventArgs.Empty);
                    // Pumps messages for up to 20 s, until the map leaves column 0 because the
                    // first cell is done.
                    var time = Stopwatch.StartNew();
                    while (cmap.CurrentCol == 0 && time.ElapsedMilliseconds < 20000) Application.DoEvents();
                }));
                var cell = data.Result["Top", 0, 0].ToArray();
                Assert.Equal((0u, 1u, "1,2,3"), (cmap.CurrentRow, cmap.CurrentCol, string.Join(",", cell.Select(s => s.Trace))));
                // Each trace has 1001 points and the -20 dBm peak of the analyzer's 300 MHz
                // signal, which lies inside the 200 to 400 MHz range set above.
                Assert.All(cell, s => Assert.Equal((1001, -20), (s.Length, Math.Round(s.PeakLevel))));
                Assert.Equal(-20, Math.Round(((double?[,])F(cmap, "_map"))[0, 0].Value));
                ((ToolStripButton)F(form, "tsbStop")).PerformClick();
                Assert.Equal((false, 2, true), (sa.IsOpen, tabs.TabPages.Count, ((TabPage)F(form, "viewTab")).Visible));
            });
        }

        class FormContext : SynchronizationContext
        {
            readonly Control form;
            public FormContext(Control form) { this.form = form; }
            /// <summary>
            /// Only Post is overridden: posted callbacks run on the form's UI thread through
            /// BeginInvoke, while Send keeps the base behaviour of running on the calling thread.
            /// </summary>
            public override void Post(SendOrPostCallback d, object state) => form.BeginInvoke(d, state);
        }

        /// <summary>The analyzer set-up as closing saves it to TempConfig.xml and the next start shows it.</summary>
        [Fact]
        public void SetUpComesBackFromTheSetUpFile()
        {
            var path = Path.Combine(dir, "TempConfig.xml");
            StartTests.RunMain(form =>
            {
                var cond = form.SaContCond;
                P<CheckBox>(cond, "CheckCenterSpan").Checked = true;
                P<NumericUpDown>(cond, "NumericSweepCount").Value = 3;
                new ZeroData { Inst = ZeroSAP.From(form.cinst.ZeroGetParameter(cond.SaCond2)) }.Save(path);
            });
            StartTests.RunMain(form =>
            {
                var cond = form.SaContCond;
                cond.SaCond = form.cinst.ZeroSetParameter(ZeroData.Load(path).Inst, cond.SaCond);
                // 550MHz and 900MHz are the centre and span of 100 MHz to 1 GHz, so the restored
                // centre/span choice shows in these boxes along with the sweep count of 3.
                Assert.Equal(("550MHz", "900MHz", 3m), (P<Control>(cond, "NumericStart").Text, P<Control>(cond, "numericStop").Text, P<NumericUpDown>(cond, "NumericSweepCount").Value));
            });
        }

        [Fact]
        public void ChoosingAnotherAnalyzerClearsTheResult() => StartTests.RunMain(form =>
        {
            var data = (ZeroData)F(form, "data");
            data.Result = new ZeroResult();
            data.Result.Set(new Spectrum("Top", 1, 0, 0, "-20,-30"));
            Call(F(form.cinst, "cmbInstrument"), "OnSelectionChangeCommitted", EventArgs.Empty);
            Assert.Empty(data.Result.Spectrums);
            // Nothing is measured at the cell, so Export CSV writes nothing.
            var csv = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".csv");
            ViewerTests.Menu(form, "exportCSVToolStripMenuItem", csv);
            Assert.False(File.Exists(csv));
        });

        [Fact]
        public void CellsAreSteppedInSerpentineOrderAndStayAtTheLast()
        {
            using (var map = new ControlMap())
            {
                map.SetArea(new ZeroArea { Rows = 3, Columns = 2, Layers = new[] { "Top" }, BorderWidth = 1, SelectionWidth = 1, SelectionRadius = 1 });
                // Each tuple holds the position before IncrementCell steps. Rows alternate
                // direction, and the step from the last cell (2, 1) returns true and stays there,
                // even on a further call.
                Assert.Equal(new[] { (0u, 0u, false), (0u, 1u, false), (1u, 1u, false), (1u, 0u, false), (2u, 0u, false), (2u, 1u, true), (2u, 1u, true) },
                    Enumerable.Range(0, 7).Select(i => (map.CurrentRow, map.CurrentCol, map.IncrementCell())).ToArray());
            }
        }

        [Fact]
        public void TriggerFiresOnlyWhenTheButtonIsHeldLongEnough()
        {
            using (var t = new PollingTriggerTimer { TimeToFire = 50 })
            {
                var held = false;
                var fired = 0;
                t.Polling += (s, e) => e.TargetState = held;
                t.Fire += (s, e) => fired++;
                // A release starts the count again.
                foreach (var (state, wait) in new[] { (true, 60), (false, 0), (true, 0), (true, 60), (true, 0) })
                {
                    held = state;
                    // OnTick is called directly. With TimeToFire at 50 ms, the button is held,
                    // then released after 60 ms, which gives no fire. It is then held at two
                    // immediate ticks, and still held 60 ms later, which fires once.
                    Call(t, "OnTick", EventArgs.Empty);
                    Thread.Sleep(wait);
                }
                Assert.Equal(1, fired);
            }
        }
    }
}
