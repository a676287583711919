/*
 * Drives the trace graph's frequency zone by frequency and by sweep point, through pinch gestures,
 * double-click reset and drawing. Also checks the rules for adding traces, the start/stop and
 * center/span exchange in GraphConfiguration, and which keys NumericTextBox lets through. P builds
 * parameters from the default configuration with the reference level at -20. The nested Graph and
 * Box classes expose protected handlers to the tests.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using SpectrumAnalyzerInterfaces;
using TouchSupportControl;
using Xunit;

// Windows Forms under Mono hangs when controls are made on several threads at once.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class GraphTests
{
    internal static ISpectrumAnalyzerParameter P(decimal star, decimal stop, decimal pts)
    {
        var p = new SpectrumAnalyzerConfiguration().GetParameter();
        p.FreqSTAR = star; p.FreqSTOP = stop; p.PTS = pts; p.REF = -20;
        return p;
    }
    static T F<T>(object o, string name) => (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
    static (int, int, decimal, decimal) Zone(TraceGraph g) => (g.ZoneStarIndex, g.ZoneStopIndex, g.ZoneStarHz, g.ZoneStopHz);

    class Graph : TraceGraph
    {
        public void Zoom(ulong d) => OnGestureZoom(new GestureEventArgs(d));
        public void End() => OnGestureEnd(new GestureEventArgs(0));
        public void Draw(Graphics g, Size s) => DrawTrace(g, s);
    }

    [Fact]
    public void SetFreqAxisSnapsToSweepPointsAndClamps()
    {
        // Eleven points over 0 to 1000 Hz are 100 Hz apart. 150 Hz snaps to point 2 at 200 Hz, and
        // 820 Hz snaps to point 8 at 800 Hz.
        var g = new TraceGraph { Param = P(0, 1000, 11) };
        g.SetFreqAxis(150m, 820m);
        Assert.Equal((2, 8, 200m, 800m), Zone(g));
        g.SetFreqAxis(-500m, 5000m);
        Assert.Equal((0, 10, 0m, 1000m), Zone(g));
        // The integer overload takes point indexes, puts swapped ones in order and clamps them to
        // 0 to 10.
        g.SetFreqAxis(9, 3);
        Assert.Equal((3, 9, 300m, 900m), Zone(g));
        g.SetFreqAxis(-2, 50);
        Assert.Equal((0, 10, 0m, 1000m), Zone(g));
        // With zero span every point is at 500 Hz, so a frequency zone falls back to all points,
        // while an index zone is kept as given.
        g.Param = P(500, 500, 11);
        g.SetFreqAxis(100m, 200m);
        Assert.Equal((0, 10, 500m, 500m), Zone(g));
        g.SetFreqAxis(2, 4);
        Assert.Equal((2, 4, 500m, 500m), Zone(g));
    }

    [Fact]
    public void PinchZoomsByOnePointAndDoubleClickResets()
    {
        var g = new Graph { Param = P(0, 1000, 11) };
        SaDisplayEventArgs seen = null;
        g.Changed += (s, e) => seen = e;
        // Zoom steps alone raise no Changed event. Only End reports the result: one point in from
        // each side, 1 to 9, which is 100 to 900 Hz.
        g.Zoom(100); g.Zoom(200); g.Zoom(300); g.Zoom(250);
        Assert.Null(seen);
        g.End();
        Assert.Equal((1, 9, 100m, 900m), (seen.StartSweepPoint, seen.StopSweepPoint, seen.StartHz, seen.StopHz));
        g.Ref = 0; g.Div = 5; seen = null;
        var overlay = g.Controls.OfType<PictureBox>().Single();
        // A double-click on the overlay picture box resets the zone to every point, Ref to P's -20
        // and Div to 10, as asserted below.
        typeof(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(overlay, new object[] { EventArgs.Empty });
        Assert.Equal((0, 10, -20m, 10m), (seen.StartSweepPoint, seen.StopSweepPoint, g.Ref, g.Div));
    }

    [Fact]
    public void OnePointWindowDrawsItsMarkerAtTheLeftEdge()
    {
        var g = new Graph { Param = P(0, 1000, 11), Size = new Size(300, 200) };
        // The only peak is at point 5, so a zone of that single point draws its yellow marker near
        // x = 2.
        g.Add("PK", "WRIT", new double[] { -90, -90, -90, -90, -90, -60, -90, -90, -90, -90, -90 });
        g.SetFreqAxis(5, 5);
        using var bmp = new Bitmap(300, 200);
        using (var gr = Graphics.FromImage(bmp)) g.Draw(gr, bmp.Size);
        int yellow = Enumerable.Range(0, bmp.Height).Count(y => bmp.GetPixel(2, y).ToArgb() == Color.Yellow.ToArgb());
        Assert.InRange(yellow, 4, 20);
    }

    [Fact]
    public void AddRefusesTraceWithoutParameterOrLongerThanPts()
    {
        var g = new TraceGraphBasic();
        Assert.Throws<CommonSaParamNullException>(() => g.Add("PK", "WRIT", new double[3]));
        g.Param = P(0, 1000, 3);
        // Three values fit PTS 3; four do not.
        Assert.Throws<SweepPointsDifferException>(() => g.Add("PK", "WRIT", new double[4]));
        g.Add("PK", "WRIT", new double[3]);
    }

    [Fact]
    public void GraphConfigurationExchangesStartStopAndCenterSpan()
    {
        var c = new GraphConfiguration();
        ZoneFreqEventArgs freq = null;
        bool? zone = null;
        c.FREQChanged += (s, e) => freq = e;
        c.ZONEChanged += (s, e) => zone = e.Value;
        var (box1, box2, cs) = (F<FreqBox>(c, "freqBox1"), F<FreqBox>(c, "freqBox2"), F<CheckBox>(c, "chkCS"));
        c.SetMax(1000);
        c.SetValue(100, 300, null);
        cs.Checked = true;
        // Start 100 and stop 300 appear as center 200 and span 200, and switching modes alone
        // raises no FREQChanged.
        Assert.Equal((200m, 200m), (box1.Value, box2.Value));
        Assert.Null(freq);
        box2.Value = 100;
        // A span of 100 around center 200 is reported as start 150 and stop 250.
        Assert.Equal((150m, 250m), (freq.STAR, freq.STOP));
        cs.Checked = false;
        Assert.Equal((150m, 250m), (box1.Value, box2.Value));
        F<CheckBox>(c, "chkZone").Checked = true;
        Assert.True(zone);
    }

    class Box : Chart.NumericTextBox
    {
        /// <summary>
        /// True when the box leaves the key unhandled, that is, accepts it.
        /// </summary>
        public bool Type(char c) { var e = new KeyPressEventArgs(c); OnKeyPress(e); return !e.Handled; }
    }

    [Fact]
    public void TypingHonoursAllowDecimalAndAllowNegative()
    {
        var b = new Box();
        Assert.True(b.Type('.') && b.Type('-'));
        b.AllowDecimal = b.AllowNegative = false;
        Assert.False(b.Type('.') || b.Type('-'));
        Assert.True(b.Type('5'));
    }
}
