/*
 * Builds one measurement file with the program's own data classes and drives the main window's
 * viewer jobs on it: opening, saving as, selecting cells, zooming, changing the level unit and
 * exporting CSV. The sample has 2 layers, 2 rows, 3 columns and 2 traces. Each of its 101-point
 * spectra is flat at -90 except one peak from Peak, so every expected map or trace value can be
 * worked out from Peak. Menu answers the file dialog that a menu item opens by polling for modal
 * forms on a timer. F and Map read private fields of the form and its map control.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using SpectrumAnalyzerInterfaces;
using TouchSupportControl;
using Xunit;
using static CYDEVIK.Tests.StartTests;

namespace CYDEVIK.Tests
{
    /// <summary>The viewer jobs in the main window, on a measurement file made with the program's own classes.</summary>
    public class ViewerTests : IDisposable
    {
        /// <summary>
        /// xUnit makes a new instance for each test, so every test gets its own folder, which
        /// Dispose removes.
        /// </summary>
        readonly string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        string sample => Path.Combine(dir, "sample.xml");

        public ViewerTests()
        {
            Directory.CreateDirectory(dir);
            // AppState.xml goes to a folder of this test only.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", dir);
            // The area spans the middle half of a 40x20 image in both directions and is split into
            // 2 rows by 3 columns.
            var d = new ZeroData
            {
                Tag = new ZeroTag { Model = "PCB", Lot = "L1", Serial = "S2", Operator = "O", Comment = "C", Date = new DateTime(2024, 5, 6) },
                Area = new ZeroArea { RatioL = .25f, RatioT = .25f, RatioR = .75f, RatioB = .75f, Rows = 2, Columns = 3, Layers = new[] { "Top", "Bottom" }, Border = Color.Red, Selection = Color.Blue, BorderWidth = 1, SelectionWidth = 1, SelectionRadius = 3, Image = new Bitmap(40, 20) },
                Inst = new ZeroSAP { Model = "ScpiSA", FreqSTAR = 100e6m, FreqSTOP = 200e6m, PTS = 101, RBW = 1e6m, VBW = 1e6m, UNIT = "dBm", PREAMP = "0", DET = new[] { "PK", "AV" }, MODE = new[] { "WRIT", "MAXH" }, DETn = new int[6], MODEn = new int[6] },
                Result = new ZeroResult(),
            };
            // Stores 2x2x3x2 = 24 spectra. Column c peaks at sweep point 20+30c, so points 20, 50
            // and 80 over 100 to 200 MHz.
            foreach (var l in d.Area.Layers)
                for (uint r = 0; r < 2; r++)
                    for (uint c = 0; c < 3; c++)
                        for (uint t = 1; t <= 2; t++)
                            d.Result.Set(new Spectrum { Layer = l, Row = r, Column = c, Trace = t, Values = Enumerable.Range(0, 101).Select(i => i == 20 + 30 * c ? Peak(l, r, c, t) : -90.0).ToArray() });
            d.Save(sample);
        }

        public void Dispose() => Directory.Delete(dir, true);

        /// <summary>Peak of a cell: columns 10 dB apart at sweep points 20, 50, 80 over a -90 floor.</summary>
        static double Peak(string layer, uint row, uint col, uint trace) => -60 + 10 * col + row - 5 * trace - (layer == "Top" ? 0 : 20);

        /// <summary>
        /// The map is indexed [column, row]; for example [2, 1] is row 1, column 2.
        /// </summary>
        static double?[,] Map(FormMain form) => (double?[,])F(F(form, "cmap"), "_map");

        /// <summary>
        /// The highest value of each trace the graph holds, in the graph's trace order.
        /// </summary>
        static double[] TracePeaks(FormMain form) => ((List<TraceParam>)F(form.ctrace, "traceParamList")).Select(t => t.Trace.Max()).ToArray();

        /// <summary>Clicks a menu item and types path into the file dialog it opens; any other box is closed and fails the test.</summary>
        internal static void Menu(FormMain form, string item, string path)
        {
            // Records the title of the first unexpected modal box, so the test can fail after the
            // menu call returns.
            string other = null;
            // A Windows Forms timer ticks on the UI thread, so it keeps running inside the nested
            // message loop of a modal dialog while PerformClick is still blocked.
            var timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                var box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Modal && f.Visible);
                if (box == null) return;
                // The file dialog is recognised by its editable combo box, which is where the file
                // name is typed.
                var name = box.Controls.OfType<ComboBox>().FirstOrDefault(c => c.DropDownStyle == ComboBoxStyle.DropDown);
                if (name == null || path == null) { other = other ?? box.Text; box.Close(); return; }
                name.Text = path;
                // Cleared after the first use, so any later box, such as an overwrite or error
                // prompt, is closed and recorded in other.
                path = null;
                box.Controls.OfType<Button>().First(b => b.Text == "Open" || b.Text == "Save").PerformClick();
            };
            timer.Start();
            ((ToolStripItem)F(form, item)).PerformClick();
            // Reached only after the dialog has closed, because a modal dialog blocks
            // PerformClick.
            timer.Dispose();
            Assert.Null(other);
        }

        /// <summary>Starts the program, opens the sample with File > Open, then looks.</summary>
        void Viewer(Action<FormMain> look) => StartTests.RunMain(form => { Menu(form, "tsmOpen", sample); look(form); });

        [Fact]
        public void OpenShowsTagAreaSettingsAndTheFirstCell() => Viewer(form =>
        {
            // Only after opening is the first cell, row 0, column 0 on layer Top, shown. Its
            // traces peak at -65 and -70, and map cell [2, 1] is -60+20+1-5 = -44.
            Assert.Equal("S2", ((ControlTag)F(form, "ctag")).GetTag().Serial);
            Assert.Equal(new Size(40, 20), ((PictureBox)F(F(form, "cmap"), "pictureBox1")).BackgroundImage.Size);
            // PTS is a decimal, so 101 is compared as 101m.
            Assert.Equal((200e6m, 101m), (form.ctrace.Param.FreqSTOP, form.ctrace.Param.PTS));
            Assert.Equal(new[] { Peak("Top", 0, 0, 1), Peak("Top", 0, 0, 2) }, TracePeaks(form));
            Assert.Equal(Peak("Top", 1, 2, 1), Map(form)[2, 1]);
        });

        [Fact]
        public void SaveAsWritesWhatOpeningShowsAgain() => Viewer(form =>
        {
            var copy = Path.Combine(dir, "copy.xml");
            ((TextBox)F(F(form, "ctag"), "txtLot")).Text = "L9";
            Menu(form, "tsmSaveAs", copy);
            // The copy must match the sample byte for byte apart from the edited lot, so saving
            // keeps everything else that was read.
            Assert.Equal(File.ReadAllText(sample).Replace(">L1<", ">L9<"), File.ReadAllText(copy));
            var map = Map(form);
            Menu(form, "tsmOpen", copy);
            Assert.Equal(map, Map(form));
            Assert.Equal("L9", ((ControlTag)F(form, "ctag")).GetTag().Lot);
        });

        /// <summary>
        /// No file is opened, so this saves and reopens a document that has a tag but no
        /// measurements.
        /// </summary>
        [Fact]
        public void SaveAsBeforeMeasuringOpensAgain() => StartTests.RunMain(form =>
        {
            var empty = Path.Combine(dir, "empty.xml");
            ((TextBox)F(F(form, "ctag"), "txtLot")).Text = "L7";
            Menu(form, "tsmSaveAs", empty);
            Menu(form, "tsmOpen", empty);
            Assert.Equal("L7", ((ControlTag)F(form, "ctag")).GetTag().Lot);
        });

        [Fact]
        public void SelectingACellDrawsItsSpectraAndTheMapOfTheChosenLayerTraceAndZone() => Viewer(form =>
        {
            var cmap = (ControlMap)F(form, "cmap");
            var rect = (Rectangle)Call(cmap, "getAreaRectangle");
            // A click on the bottom-right grid point picks row 1, column 2.
            Call(F(cmap, "pictureBox1"), "OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, rect.Right - 1, rect.Bottom - 1, 0));
            // Row 1, column 2 on Top, trace 1 peaks at -44. Pressing Left then moves to column 1,
            // which peaks at -54.
            Assert.Equal((1u, 2u, Peak("Top", 1, 2, 1)), (cmap.CurrentRow, cmap.CurrentCol, TracePeaks(form)[0]));
            Call(form, "OnKeyDown", new KeyEventArgs(Keys.Left));
            Assert.Equal((1u, 1u, Peak("Top", 1, 1, 1)), (cmap.CurrentRow, cmap.CurrentCol, TracePeaks(form)[0]));
            ((ListBox)F(cmap, "listBox1")).SelectedIndex = 1;
            ((ComboBox)F(cmap, "cmbTrace")).SelectedIndex = 1;
            // List index 1 chooses layer Bottom and combo index 1 chooses trace 2, so cell [2, 0]
            // is -60+20+0-10-20 = -70.
            Assert.Equal(Peak("Bottom", 0, 2, 2), Map(form)[2, 0]);
            // A pinch to sweep points 0..50 leaves out column 2's peak, so the map shows its floor.
            form.ctrace.SetFreqAxis(0, 50);
            Call(form.ctrace, "OnGestureEnd", new GestureEventArgs(0));
            // Column 1 peaks at point 50, which is still inside the zone: -60+10-10-20 = -80.
            Assert.Equal(((double?)Peak("Bottom", 0, 1, 2), (double?)-90), (Map(form)[1, 0], Map(form)[2, 0]));
        });

        [Fact]
        public void LevelUnitOffsetsTraceAndMap() => Viewer(form =>
        {
            form.tscUNIT.SelectedItem = YUnitType.dBuV;
            // Changing the unit to dBuV adds 107 to dBm values, so cell [2, 1] goes from -44 to
            // 63.
            Assert.Equal((YUnitType.dBuV, (double?)Peak("Top", 1, 2, 1) + 107), (form.ctrace.LevelUnit, Map(form)[2, 1]));
        });

        [Fact]
        public void CsvExportWritesTheSelectedCellsSpectra()
        {
            var csv = Path.Combine(dir, "cell.csv");
            Viewer(form =>
            {
                ((ControlMap)F(form, "cmap")).SetCurrentCell(1, 2);
                Menu(form, "exportCSVToolStripMenuItem", csv);
            });
            var lines = File.ReadAllLines(csv);
            // The file has three heading lines and then one line per sweep point, so 3+101 = 104
            // lines.
            Assert.Equal(("The Spectrum at Position (1 2) Top", "Freq,Trace#1,Trace#2,", 104), (lines[0], lines[2], lines.Length));
            // Point 80 of 101 over 100-200 MHz lies at 180 MHz, as the trace graph places it.
            Assert.Equal($"{180e6m:F},{Peak("Top", 1, 2, 1):F},{Peak("Top", 1, 2, 2):F},", lines[3 + 80]);
        }

        [Fact]
        public void ZeroResultMapsPeaksByLayerTraceAndSweepPointRange()
        {
            var r = new ZeroResult();
            // As the asserts read them, the arguments are layer, trace, row, column and then the
            // values as text.
            r.Set(new Spectrum("Top", 1, 0, 1, "-50,-20,-40"));
            r.Set(new Spectrum("Top", 2, 0, 1, "-60,-60,-10"));
            r.Set(new Spectrum("Top", 1, 0, 1, "-50,-30,-40"));
            r.Set(new Spectrum("Bottom", 1, 1, 0, "-70,-75,-80"));
            // The third Set has the same key as the first, so it replaces that spectrum: 3 stored,
            // and 2 of them (traces 1 and 2) at Top row 0, column 1.
            Assert.Equal((3, 2), (r.Spectrums.Count, r["Top", 0, 1].Count()));
            // Trace 1 on a 2-row by 3-column grid yields a [3, 2] array. Only column 1, row 0 has
            // a spectrum, and its peak is now -30.
            Assert.Equal(new double?[,] { { null, null }, { -30, null }, { null, null } }, r.ToMap("Top", 1, 2, 3));
            // Points 2 to 9 leave only -40, because the stop point is cut to the last value. An
            // offset of 107 gives 67. A start past the last value finds nothing and gives
            // double.MinValue.
            Assert.Equal(((double?)-40, (double?)67, (double?)double.MinValue), (r.ToMap("Top", 1, 2, 3, 2, 9)[1, 0], r.ToMap("Top", 1, 2, 3, 2, 9, 107)[1, 0], r.ToMap("Top", 1, 2, 3, 5, 9)[1, 0]));
            // The Bottom spectrum sits at row 1, which is outside a 1x1 map.
            Assert.Throws<IndexOutOfRangeException>(() => r.ToMap("Bottom", 1, 1, 1, 0, 2));
            // A start point after the stop point is refused.
            Assert.Throws<ArgumentException>(() => r.Spectrums[0].GetRangedPeakLevel(2, 1));
        }

        [Fact]
        public void SpectrumTextKeepsItsValuesUnderACommaCulture()
        {
            var culture = CultureInfo.CurrentCulture;
            // de-DE writes decimals with a comma, which would clash with the comma that separates
            // values unless Text ignores the current culture.
            CultureInfo.CurrentCulture = new CultureInfo("de-DE");
            try
            {
                var s = new Spectrum { Values = new[] { -60.5, -90.25 } };
                Assert.Equal("-60.5,-90.25", s.Text);
                Assert.Equal(new[] { -60.5, -90.25 }, new Spectrum { Text = s.Text }.Values);
            }
            finally { CultureInfo.CurrentCulture = culture; }
        }

        [Fact]
        public void ZeroAreaKeepsImageAndColoursThroughXml()
        {
            var bmp = new Bitmap(4, 3);
            bmp.SetPixel(1, 2, Color.FromArgb(10, 20, 30));
            new ZeroData { Area = new ZeroArea { Image = bmp, Border = Color.Red, Selection = Color.FromArgb(1, 2, 3) } }.Save(sample);
            var a = ZeroData.Load(sample).Area;
            Assert.Equal((new Size(4, 3), Color.FromArgb(10, 20, 30).ToArgb(), Color.Red.ToArgb(), Color.FromArgb(1, 2, 3).ToArgb()),
                (a.Image.Size, ((Bitmap)a.Image).GetPixel(1, 2).ToArgb(), a.Border.ToArgb(), a.Selection.ToArgb()));
            // Text that is no colour or no image leaves the earlier value.
            Assert.ThrowsAny<Exception>(() => a.BorderText = "no colour");
            Assert.ThrowsAny<Exception>(() => a.ImageText = "AAAA");
            Assert.Equal(("Red", new Size(4, 3)), (a.BorderText, a.Image.Size));
        }
    }
}
