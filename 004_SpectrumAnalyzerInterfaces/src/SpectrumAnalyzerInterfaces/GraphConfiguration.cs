/*
 * Popup settings panel for a graph with a zone checkbox, a Start/Stop versus Center/Span toggle,
 * two frequency boxes and one colored checkbox per trace in flp. User edits raise ZONEChanged,
 * FREQChanged and TraceVisibleChanged, and FREQChanged always carries start and stop whatever mode
 * the boxes show. The host writes state back with SetValue, which detaches the box handlers while
 * writing so its values are not echoed back. chkCS.Checked decides what freqBox1 and freqBox2 mean
 * in every conversion.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace SpectrumAnalyzerInterfaces
{
    public partial class GraphConfiguration : UserControl
    {
        public event EventHandler<ZoneModeEventArgs> ZONEChanged;
        public event EventHandler<ZoneFreqEventArgs> FREQChanged;
        public event EventHandler<TraceVisibleEventArgs> TraceVisibleChanged;

        private const string START = "Start";
        private const string STOP = "Stop";
        private const string CENTER = "Center";
        private const string SPAN = "Span";
        private const string TRACE = "Trace";

        public GraphConfiguration()
        {
            InitializeComponent();

            // フォームの外側をクリックしてもイベントを発生させる
            EventHandler hide = (sender, e) => Visible = false;
            Click += hide;
            tlp.Click += hide;

            chkCS.CheckedChanged += (sender, e) => Exchange();
            chkZone.CheckedChanged += (sender, e) =>
            {
                OnZONEChanged(new ZoneModeEventArgs(chkZone.Checked));
            };

            // flp has no trace boxes yet, so this attaches only the frequency box handlers.
            SetPublicHandler(true);
        }

        private void AddSpectrum()
        {
            // The new box takes position n: TabIndex n is the zero-based trace index reported in
            // TraceVisibleEventArgs, while the name and label are one-based, e.g. the third box
            // gets TabIndex 2 and text "3".
            int n = flp.Controls.Count;

            CheckBox cb = new CheckBox
            {
                AutoSize = true,
                Name = (n + 1).ToString(),
                Text = (n + 1).ToString(),
                TabIndex = n,
                ForeColor = TraceColor.Get(n)
            };

            // SetValue calls AdjustTraceCount before detaching handlers, so this subscription is
            // removed and re-added there and each box ends with one handler.
            cb.CheckedChanged += PreviewVisibleChange;

            flp.Controls.Add(cb);
        }

        public int getControlsNum()
        {
            return flp.Controls.Count;
        }

        public bool ReadSpectrumCheckBox(int id) //スペクトラムがチェックされている場合は true
        {
            CheckBox c;
            
            if (flp.Controls.Count > id)
            {
                c = (CheckBox)flp.Controls[id];

                if (c.Checked) return true;
            }

            return false;
        }

        private void RemoveLastSpectrum()
        {
            Control.ControlCollection cc = flp.Controls;
            int n = cc.Count;

            if (0 < n)
            {
                Control last = cc[n - 1];
                cc.RemoveAt(n - 1);
                // The removed box is disposed here since flp no longer holds it; an empty panel is
                // left as is.
                last.Dispose();
            }
        }

        private void AdjustTraceCount(int newcount)
        {
            // Example: with 3 boxes, newcount 5 gives diff 2 and two additions; newcount 1 gives
            // diff -2 and two removals from the end.
            int diff = newcount - flp.Controls.Count;

            for (int i = 0; i < Math.Abs(diff); i++)
            {
                if (0 < diff) { AddSpectrum(); } else if (diff < 0) { RemoveLastSpectrum(); }
            }
        }
        
        public void SetMax(decimal value)
        {
            freqBox1.Maximum = value*10;
            freqBox2.Maximum = value*10;
        }

        public void SetValue(decimal star, decimal stop, System.Collections.Generic.IEnumerable<TraceParam> traces)
        {
            // A null trace list counts as zero, so every trace box is removed. This runs before
            // the detach so new boxes do not end up with two handlers; while detached, SetFreq and
            // SetTraceVisible raise no events back to the caller.
            AdjustTraceCount(traces?.Count() ?? 0);

            SetPublicHandler(false);

            SetFreq(star, stop);
            SetTraceVisible(traces);

            SetPublicHandler(true);
        }

        public void SetNumber(int[] m)
        {
            // Box 0 keeps its label; each later non-negative m[i] gives the next box the text i+1.
            // Example: m = {0, -1, 5, 2} with 3 boxes sets box 1 to "3" and box 2 to "4". Only
            // Text changes, so events still report position.
            for (int i = 1, j = 1; m != null && i < m.Length; ++i)
            {
                if (0 <= m[i] && j < flp.Controls.Count)
                {
                    flp.Controls[j].Text = (i + 1).ToString();
                    j++;
                }
            }
        }

        private void SetFreq(decimal star, decimal stop)
        {
            // In Center/Span mode the incoming start and stop are shown as center and span, e.g.
            // 100 and 250 become 175 and 150; both are then rounded to one decimal, midpoints away
            // from zero, so 175.25 shows as 175.3.
            bool ss = !chkCS.Checked;

            freqBox1.Value = ss ? star : (star + stop) / 2;
            freqBox2.Value = ss ? stop : Math.Abs(stop - star);

            freqBox1.Value = Math.Round(freqBox1.Value, 1, MidpointRounding.AwayFromZero);
            freqBox2.Value = Math.Round(freqBox2.Value, 1, MidpointRounding.AwayFromZero);
        }

        private void SetTraceVisible(System.Collections.Generic.IEnumerable<TraceParam> param)
        {
            if (param == null) { return; }

            TraceParam[] p = param.ToArray();
            Control.ControlCollection cc = flp.Controls;
            int cnt = cc.Count;

            // Extra entries beyond the box count are ignored, and boxes beyond the list keep their
            // state.
            for (int i = 0; i < p.Length; ++i)
            {
                // トレース数が異なる場合もある。
                if (0 <= cnt && i < cnt)
                {
                    Control c = cc[i];

                    if (c is CheckBox)
                    {
                        (c as CheckBox).Checked = p[i].Visible;
                    }
                }
            }
        }

        private void PreviewFreqChange(object sender, EventArgs e)
        {
            // Mono validates every box of a closing form, hidden ones too, which rewrites their
            // values; only a box of the shown panel is a user edit.
            if (!Visible) { return; }

            decimal star;
            decimal stop;
            
            // Center/Span values are turned back into start and stop, e.g. center 175 and span 150
            // give 100 and 250.
            if (chkCS.Checked)
            {
                decimal center = freqBox1.Value;
                decimal span = freqBox2.Value;

                star = center - span / 2;
                stop = center + span / 2;
            }
            else
            {
                star = freqBox1.Value;
                stop = freqBox2.Value;
            }

            OnFREQChanged(new ZoneFreqEventArgs(star, stop));
        }

        private void PreviewVisibleChange(object sender, EventArgs e)
        {
            if (!(sender is CheckBox)) { return; }

            CheckBox c = sender as CheckBox;

            // TabIndex, not the label text that SetNumber may change, identifies the trace.
            OnTraceVisibleChanged(new TraceVisibleEventArgs(c.TabIndex, c.Checked));
        }

        /// <summary>
        /// Covers only the frequency boxes and the trace boxes present now; the zone and mode
        /// checkboxes keep their constructor handlers. Removing a handler that was never added does
        /// nothing.
        /// </summary>
        private void SetPublicHandler(bool value)
        {
            FreqBox[] f = new FreqBox[] { freqBox1, freqBox2 };

            foreach (FreqBox b in f)
            {
                if (value)
                {
                    b.ValueChanged += PreviewFreqChange;
                }
                else
                {
                    b.ValueChanged -= PreviewFreqChange;
                }
            }

            foreach (Control c in flp.Controls)
            {
                if (!(c is CheckBox)) { continue; }

                CheckBox cb = c as CheckBox;

                if (value)
                {
                    cb.CheckedChanged += PreviewVisibleChange;
                }
                else
                {
                    cb.CheckedChanged -= PreviewVisibleChange;
                }
            }
        }

        private void Exchange()
        {
            // Switching modes keeps the same range, so handlers are off while the boxes are
            // rewritten and no FREQChanged is raised.
            SetPublicHandler(false);

            bool ss = chkCS.Checked;
            lblFreq1.Text = ss ? CENTER : START;
            lblFreq2.Text = ss ? SPAN : STOP;

            decimal value1 = freqBox1.Value;
            decimal value2 = freqBox2.Value;

            decimal center;
            decimal span;

            decimal star;
            decimal stop;

            // Round trip: start 100, stop 250 becomes center 175, span 150 and back again. Because
            // span is absolute, start 250, stop 100 returns as 100 and 250.
            if (ss)
            {
                SStoCS(value1, value2, out center, out span);

                freqBox1.Value = center;
                freqBox2.Value = span;
            }
            else
            {
                CStoSS(value1, value2, out star, out stop);

                freqBox1.Value = star;
                freqBox2.Value = stop;
            }

            SetPublicHandler(true);
        }

        private void SStoCS(decimal start, decimal stop, out decimal center, out decimal span)
        {
            center = (start + stop) / 2;
            span = Math.Abs(stop - start);
        }

        private void CStoSS(decimal center, decimal span, out decimal start, out decimal stop)
        {
            start = center - span / 2;
            stop = center + span / 2;
        }

        protected virtual void OnZONEChanged(ZoneModeEventArgs e)
        {
            ZONEChanged?.Invoke(this, e);
        }

        protected virtual void OnFREQChanged(ZoneFreqEventArgs e)
        {
            FREQChanged?.Invoke(this, e);
        }

        protected virtual void OnTraceVisibleChanged(TraceVisibleEventArgs e)
        {
            TraceVisibleChanged?.Invoke(this, e);
        }
    }

    public class ZoneModeEventArgs : EventArgs
    {
        public readonly bool Value;

        public ZoneModeEventArgs(bool value)
        {
            Value = value;
        }
    }

    /// <summary>
    /// Start and stop of the edited range in the frequency boxes' units, already converted from
    /// center and span when that mode is on.
    /// </summary>
    public class ZoneFreqEventArgs : EventArgs
    {
        public readonly decimal STAR;
        public readonly decimal STOP;

        public ZoneFreqEventArgs(decimal star, decimal stop)
        {
            STAR = star;
            STOP = stop;
        }
    }

    public class TraceVisibleEventArgs : EventArgs
    {
        public readonly int Index;
        public readonly bool Visible;

        public TraceVisibleEventArgs(int i, bool b)
        {
            Index = i;
            Visible = b;
        }
    }

    static class TraceColor
    {
        static private readonly Color[] colors =
        {
            Color.Yellow,
            Color.Magenta,
            Color.Cyan,
            Color.DarkOrange,
            Color.Lime,
            Color.Red,
        };

        /// <summary>
        /// Colors repeat every six traces, e.g. index 7 maps to 1, Magenta.
        /// </summary>
        static public Color Get(int index)
        {
            int id = index % colors.Length;

            return colors[id];
        }
    }
}
