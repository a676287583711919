/*
 * Interactive spectrum graph that keeps a zone, a start and stop sweep-point index with matching
 * frequencies, and lets the user change it by dragging, pinching, double-clicking or through a
 * config panel. With zone mode off the zone is stretched to fill the width and a drag rectangle
 * also sets reference level and division; with it on the whole sweep is drawn and the area outside
 * the zone is shaded. A left press starts a timer task: movement within the timeout pans, while
 * holding past it builds a selection rectangle that mouse-up applies. Param must be set before
 * zone changes take effect, and Changed is raised when a drag, gesture or double-click settles.
 */
using SIUnit;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Threading.Tasks;
using System.Windows.Forms;
using TouchSupportControl;

namespace SpectrumAnalyzerInterfaces
{
    /// <summary>
    /// Carries the zone after a user change: its start and stop frequency and the matching
    /// sweep-point indices. The constructor is internal, so only this assembly creates it.
    /// </summary>
    public class SaDisplayEventArgs : EventArgs
    {
        public readonly decimal StartHz;
        public readonly decimal StopHz;
        public readonly int StartSweepPoint;
        public readonly int StopSweepPoint;

        internal SaDisplayEventArgs(decimal startHz, decimal stopHz, int startSweepPoint, int stopSweepPoint)
        {
            this.StartHz = startHz;
            this.StopHz = stopHz;
            this.StartSweepPoint = startSweepPoint;
            this.StopSweepPoint = stopSweepPoint;
        }
    }

    public class TraceGraph : TraceGraphBasic
    {
        /// <summary>
        /// Seconds after a press that separate panning from rectangle selection: movement before it
        /// pans, movement after it draws a rectangle.
        /// </summary>
        private const double timeout = 0.3;
        /// <summary>
        /// Hold timer started by a press; a new one starts only when none exists or the previous
        /// one has completed.
        /// </summary>
        private Task task;

        private readonly GraphConfiguration configControl = new GraphConfiguration();
        /// <summary>
        /// Transparent overlay sized to the whole control that receives the mouse input for drags.
        /// </summary>
        private readonly Control dragControl = new PictureBox();
        private readonly Button configButton = new Button();
        /// <summary>
        /// True when the whole sweep is drawn with the zone shaded; false when the zone is
        /// stretched across the width.
        /// </summary>
        private bool zonemode;
        /// <summary>
        /// Set once a drag starts panning and kept until mouse-up, so later moves keep panning
        /// after the timeout has passed.
        /// </summary>
        private bool movingMode;
        /// <summary>
        /// Point.Empty means no drag in progress; MouseMove ignores moves while it is empty.
        /// </summary>
        private Point dragStartPoint;
        private DateTime dragStartTime;
        /// <summary>
        /// Current selection rectangle in client coordinates; Rectangle.Empty means none is drawn.
        /// </summary>
        private Rectangle dragRectangle;
        private ZoneMoveInfo zoneMoveInfo;
        /// <summary>
        /// Pinch distance from the previous zoom event; zero means the current gesture has not
        /// reported one yet.
        /// </summary>
        private ulong oldDistance;
        public event SaDisplayEventHandler Changed;
        /// <summary>
        /// Zone bounds, written together by SetFreqAxis, Moving and the zoom gesture.
        /// </summary>
        public decimal ZoneStarHz { get; private set; }
        public decimal ZoneStopHz { get; private set; }
        public int ZoneStarIndex { get; private set; }
        public int ZoneStopIndex { get; private set; }
        public readonly int StopSweepPoint;

        /// <summary>
        /// True while the config panel is shown; configControlOff hides it.
        /// </summary>
        public bool IsOpenConfig
        {
            get
            {
                return configControl.Visible;
            }
        }

        /// <summary>
        /// Offsets of the zone ends from the sweep point under a zone-mode press, so a drag keeps
        /// the zone width and the grab position.
        /// </summary>
        struct ZoneMoveInfo
        {
            public int offsetStarIndex;
            public int offsetStopIndex;
        }

        public TraceGraph() : base()
        {
            configControl.Dock = DockStyle.Fill;
            configControl.Visible = false;

            // The panel's zone toggle changes only drawing and drag behaviour; the zone itself is
            // kept.
            configControl.ZONEChanged += (sender, e) =>
            {
                this.zonemode = e.Value;
                this.Refresh();
            };

            // Panel frequencies are snapped to sweep points, then the snapped values are written
            // back so the panel shows what was applied.
            configControl.FREQChanged += (sender, e) =>
            {
                this.SetFreqAxis(e.STAR, e.STOP);
                this.configControl.SetValue(ZoneStarHz, ZoneStopHz, traceParamList);
                this.Refresh();
            };
            configControl.TraceVisibleChanged += (sender, e) =>
            {
                this.traceParamList[e.Index].Visible = e.Visible;
                this.Refresh();
            };
            this.Controls.Add(configControl);

            configButton.Text = "Config";
            configButton.TabStop = false;
            configButton.AutoSize = true;
            configButton.FlatStyle = FlatStyle.Flat;
            configButton.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            configButton.Anchor = AnchorStyles.Right | AnchorStyles.Top;
            // Loads the current zone, the trace list and, when a parameter set exists, its MODEn
            // value into the panel before showing it.
            configButton.Click += (sender, e) =>
            {
                configControl.SetValue(ZoneStarHz, ZoneStopHz, traceParamList);
                if(_param!=null)configControl.SetNumber(_param.MODEn);
                configControl.Visible = true;
            };
            this.Controls.Add(configButton);
            // Placed at the top-right corner; the right and top anchor keeps it there on resize.
            configButton.Location = new Point(this.Width - configButton.Width, 0);

            dragControl.Parent = this;
            dragControl.SetBounds(0, 0, this.Width, this.Height);
            dragControl.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            dragControl.BackColor = Color.Transparent;
            // Each overlay handler also forwards the event to the matching base handler before
            // doing its own work.
            dragControl.MouseDown += dragControl_MouseDown;
            dragControl.MouseMove += dragControl_MouseMove;
            dragControl.MouseUp += dragControl_MouseUp;
            dragControl.DoubleClick += dragControl_DoubleClick;
            this.Controls.Add(dragControl);
        }

        public void configControlOff()
        {
            configControl.Visible = false;
        }
        public bool readSpectrumCheckBox(int id)
        {
            return configControl.ReadSpectrumCheckBox(id);
        }
        public int getSpectrumCheckBoxNum()
        {
            return configControl.getControlsNum();
        }

        public override ISpectrumAnalyzerParameter Param
        {
            get
            {
                return base.Param;
            }
            // Setting null stores it but leaves zone and levels unchanged. Otherwise the reference
            // level and unit come from the set, the zone is reset to the full sweep and the
            // panel's maximum is set to the stop frequency.
            set
            {
                this._param = value;

                if (value == null) return;

                _ref = value.REF;
                yUnit = YUnit.ParseOrDefault(value.UNIT);

                SetFreqAxis(value.FreqSTAR, value.FreqSTOP);
                if (configControl != null) configControl.SetMax(value.FreqSTOP);
                Refresh();
            }
        }

        public override void Add(TraceParam item)
        {
            base.Add(item);
        }

        public override void Add(string det, string mode, double[] trace)
        {
            this.Add(new TraceParam(det, mode, trace));
        }

        /// <summary>
        /// Removals redraw at once; Add and Clear defer to the base class.
        /// </summary>
        public override void RemoveAt(int index)
        {
            this.traceParamList.RemoveAt(index);
            this.Refresh();
        }

        public override bool Remove(TraceParam item)
        {
            var result = this.traceParamList.Remove(item);
            this.Refresh();
            return result;
        }

        public override void Clear()
        {
            base.Clear();
        }

        /// <summary>
        /// Snaps a frequency range to the sweep points inside it: the start rounds up and the stop
        /// rounds down to an index, both clamped to 0..PTS-1, and the Hz values are taken back from
        /// those indices. Without a parameter set the whole zone becomes zero.
        /// </summary>
        public void SetFreqAxis(decimal starFrequency, decimal stopFrequency)
        {
            var param = this._param;

            if (param == null)
            {
                ZoneStarIndex = ZoneStopIndex = 0;
                ZoneStopHz = ZoneStarHz = 0;
                return;
            }

            decimal star = param.FreqSTAR;
            decimal stop = param.FreqSTOP;
            decimal pts = param.PTS;

            // PTS below 1 leaves an index range of just 0.
            int maxIndex = pts < 1 ? 0 : (int)(pts - 1);

            // A zero span cannot be divided into, so the zone covers every point at that single
            // frequency.
            if (star == stop)
            {
                ZoneStarHz = star;
                ZoneStopHz = stop;
                ZoneStarIndex = 0;
                ZoneStopIndex = maxIndex;
                return;
            }

            var span = stop - star;
            Func<decimal, decimal> ratio = freq => (freq - star) / span;
            // Example: 0 to 1000 Hz over 11 points gives maxIndex 10; a request of 150 to 870 Hz
            // gives 1.5 rounded up to 2 and 8.7 rounded down to 8, so the zone is 200 to 800 Hz.
            int istar = (int)Math.Ceiling(ratio(Math.Max(star, starFrequency)) * maxIndex);
            int istop = (int)Math.Floor(ratio(Math.Min(stop, stopFrequency)) * maxIndex);
            // When rounding leaves start above stop, as for 150 to 180 Hz (2 and 1), both end on
            // the lower index, here 1; reversed input collapses to one point the same way.
            istar = Math.Max(Math.Min(istar, istop), 0);
            istop = Math.Min(Math.Max(istar, istop), maxIndex);

            // Frequency step between adjacent sweep points; zero when there is at most one point.
            decimal dfreq = pts <= 1 ? 0 : (span / (pts - 1));
            Func<int, decimal> calc = index => star + (index * dfreq);
            ZoneStarHz = calc(istar);
            ZoneStopHz = calc(istop);
            ZoneStarIndex = istar;
            ZoneStopIndex = istop;
        }

        /// <summary>
        /// Sets the zone from sweep-point indices given in either order; the start is clamped at 0,
        /// the stop at PTS-1, and the Hz values follow from the step between points. Example: (12,
        /// 3) with 11 points gives indices 3 to 10.
        /// </summary>
        public void SetFreqAxis(int startSweepPoint, int stopSweepPoint)
        {
            var param = this._param;

            if (param == null)
            {
                ZoneStarIndex = ZoneStopIndex = 0;
                ZoneStopHz = ZoneStarHz = 0;
                return;
            }

            decimal star = param.FreqSTAR;
            decimal stop = param.FreqSTOP;
            decimal pts = param.PTS;
            int maxIndex = pts < 1 ? 0 : (int)(pts - 1);

            int istar = Math.Max(Math.Min(startSweepPoint, stopSweepPoint), 0);
            int istop = Math.Min(Math.Max(startSweepPoint, stopSweepPoint), maxIndex);
            ZoneStarIndex = istar;
            ZoneStopIndex = istop;

            // With a zero span both ends sit at the single frequency while the indices are still
            // kept.
            if (star == stop)
            {
                ZoneStarHz = star;
                ZoneStopHz = stop;
                return;
            }

            var span = stop - star;
            decimal dfreq = pts <= 1 ? 0 : span / (pts - 1);
            Func<int, decimal> calc = (i) => star + (i * dfreq);
            ZoneStarHz = calc(istar);
            ZoneStopHz = calc(istop);
        }

        protected virtual void OnChanged(SaDisplayEventArgs e)
        {
            this.Changed?.Invoke(this, e);
        }

        protected override void OnGestureBegin(GestureEventArgs e)
        {
            // Each gesture starts by recording its own first distance.
            oldDistance = 0;
            base.OnGestureBegin(e);
        }
        /// <summary>
        /// Each event after the first compares the pinch distance with the previous one: spreading
        /// narrows the zone by one point at each end, pinching widens it by one point at each end.
        /// The new zone is applied and redrawn, but Changed waits for the gesture end.
        /// </summary>
        protected override void OnGestureZoom(GestureEventArgs e)
        {
            if (_param == null) return;
            var newDistance = e.Distance;

            if (0 < oldDistance)
            {
                int oldStarIndex = ZoneStarIndex;
                int oldStopIndex = ZoneStopIndex;
                // Highest sweep index, not below 0 even when PTS is 0.
                int sweepPointMax = Math.Max(0, (int)(_param.PTS) - 1);

                int offset;
                if (oldDistance < newDistance)
                {
                    offset = 1;
                }
                else if (newDistance < oldDistance)
                {
                    offset = -1;
                }
                else
                {
                    // An equal distance changes nothing and leaves oldDistance as it was.
                    return;
                }

                int nstart = oldStarIndex + offset;
                int nstop = oldStopIndex - offset;

                nstart = Math.Max(nstart, 0);
                nstop = Math.Min(nstop, sweepPointMax);

                // If narrowing crosses the ends, both meet at their midpoint; e.g. zone 4 to 5
                // becomes 5 to 4, then 4 to 4.
                if(nstop<nstart)
                {
                    nstop = nstart= (nstop + nstart) / 2;
                }

                this.SetFreqAxis(nstart, nstop);
                this.Refresh();
            }
            oldDistance = newDistance;
            base.OnGestureZoom(e);
        }

        /// <summary>
        /// Reports the zone once per gesture, after all its zoom steps.
        /// </summary>
        protected override void OnGestureEnd(GestureEventArgs e)
        {
            OnChanged(new SaDisplayEventArgs(this.ZoneStarHz, this.ZoneStopHz, this.ZoneStarIndex, this.ZoneStopIndex));
            this.Refresh();
            base.OnGestureEnd(e);
        }
        /// <summary>
        /// Runs on a pool thread: waits until the timeout has passed since the press, then replays
        /// a left-button move at the cursor on the UI thread. This lets MouseMove switch to
        /// rectangle selection while the pointer is held still; the replayed move does nothing if
        /// the button is already released, because MouseMove checks the real button state.
        /// </summary>
        private void TaskMethod()
        {
            var start = this.dragStartTime;
            while ((DateTime.Now - start).TotalSeconds < timeout)
            {
                System.Threading.Thread.Sleep(1);
            }



            // Invokeで呼び出すメソッドを参照
            Action func = delegate
            {
                var mousePoint = this.PointToClient(MousePosition);
                this.dragControl_MouseMove(this.dragControl, new MouseEventArgs(MouseButtons.Left, 1, mousePoint.X, mousePoint.Y, 0));
            };

            // Invokeを用いたスレッド間の処理
            this.Invoke(func);

        }

        #region イベント関係
        /// <summary>
        /// A left press inside the graph area records where and when a drag begins; a press outside
        /// leaves the start point as it was, which is empty after the previous release.
        /// </summary>
        private void dragControl_MouseDown(object sender, MouseEventArgs e)
        {
            base.OnMouseDown(e);

            if ((Control.MouseButtons & MouseButtons.Left) == MouseButtons.Left)
            {
                var rect = this.GraphRectangle;
                if (rect.X <= e.X && rect.Y <= e.Y && e.X < rect.Right && e.Y < rect.Bottom)
                {
                    this.dragStartPoint = e.Location;
                    this.dragStartTime = DateTime.Now;

                    if (this.zonemode && this._param != null)
                    {
                        // In zone mode the press is mapped to a sweep index across the graph width
                        // and the zone ends are stored relative to it. Example: 101 points, width
                        // 501 and X 250 give index 50; a zone of 40 to 60 stores -10 and 10.
                        int max = (int)this._param.PTS;
                        int index = (e.X * (max - 1)) / (rect.Width - 1);
                        if (0 <= index && index < max)
                        {
                            this.zoneMoveInfo.offsetStarIndex = this.ZoneStarIndex - index;
                            this.zoneMoveInfo.offsetStopIndex = this.ZoneStopIndex - index;
                        }
                    }
                }


                // Only one timer runs at a time; a finished one is disposed before a new one
                // starts.
                if (this.task == null)
                {
                    this.task = Task.Factory.StartNew(this.TaskMethod);
                }
                else if (this.task.IsCompleted)
                {
                    this.task.Dispose();
                    this.task = null;
                    this.task = Task.Factory.StartNew(this.TaskMethod);
                }

            }
        }

        /// <summary>
        /// Clamps the pointer to the graph area, then either pans or builds the selection
        /// rectangle, depending on the hold time and movingMode.
        /// </summary>
        private void dragControl_MouseMove(object sender, MouseEventArgs e)
        {
            base.OnMouseMove(e);

            var start = this.dragStartPoint;
            var position = e.Location;

            if ((Control.MouseButtons & MouseButtons.Left) == MouseButtons.Left && !start.IsEmpty)
            {
                var rect = this.GraphRectangle;
                int x = rect.X;
                int y = rect.Y;
                int right = rect.Right - 1;
                int bottom = rect.Bottom - 1;
                position.X = Math.Max(position.X, x);
                position.Y = Math.Max(position.Y, y);
                position.X = Math.Min(position.X, right);
                position.Y = Math.Min(position.Y, bottom);


                // Before the timeout, or once panning has begun, any change from the start point
                // pans. After the timeout, with a non-zero span, the rectangle spans start and
                // pointer; its third and fourth values are width and height.
                if ((DateTime.Now - this.dragStartTime).TotalSeconds < timeout || this.movingMode)
                {
                    if (start != position)
                    {
                        this.movingMode = true;
                        this.Moving(e);
                    }
                }
                else if (this._param != null && this._param.FreqSTAR != this._param.FreqSTOP)
                {
                    int minx = Math.Min(start.X, position.X);
                    int maxx = Math.Abs(start.X - position.X);
                    int miny = Math.Min(start.Y, position.Y);
                    int maxy = Math.Abs(start.Y - position.Y);
                    var r = new Rectangle(minx, miny, maxx, maxy);
                    // Redraws only when the rectangle actually changed.
                    if (this.dragRectangle != r)
                    {
                        this.dragRectangle = r;
                        this.Refresh();
                    }
                }



            }
        }

        /// <summary>
        /// Acts only once the left button is no longer down; drag state is cleared first so the
        /// rectangle is gone on the closing redraw.
        /// </summary>
        private void dragControl_MouseUp(object sender, MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if ((Control.MouseButtons & MouseButtons.Left) == 0)
            {
                var rect = this.dragRectangle;
                this.dragStartPoint = Point.Empty;
                this.dragRectangle = Rectangle.Empty;
                // Rectangles of 5 pixels or less in either direction count as a click and change
                // nothing.
                if (5 < rect.Width && 5 < rect.Height)
                {
                    int x = rect.X;
                    int y = rect.Y;
                    int right = rect.Right;
                    int bottom = rect.Bottom;

                    // The left and right edges become the new zone, snapped to sweep points; in
                    // zoom mode GetFreq reads them against the current zone.
                    decimal min = this.GetFreq(x);
                    decimal max = this.GetFreq(right);

                    this.SetFreqAxis(min, max);
                    // Outside zone mode the top edge becomes the reference level and the height
                    // sets the level per division, at least 1. Example: top at -10, bottom at -90
                    // and divs of 10 give a division of 8.
                    if (!this.zonemode)
                    {
                        decimal refh = this.YtoLevel(y);
                        decimal div = Math.Max(1, (refh - this.YtoLevel(bottom)) / divs);
                        this._ref = refh;
                        this._div = div;
                    }

                    this.OnChanged(new SaDisplayEventArgs(this.ZoneStarHz, this.ZoneStopHz, this.ZoneStarIndex, this.ZoneStopIndex));

                }
                // A finished pan reports the zone it left behind and ends panning.
                if (this.movingMode)
                {
                    this.OnChanged(new SaDisplayEventArgs(this.ZoneStarHz, this.ZoneStopHz, this.ZoneStarIndex, this.ZoneStopIndex));
                    this.movingMode = false;
                }

                this.Refresh();

            }
        }

        /// <summary>
        /// Resets the zone to the full sweep, the reference to REF and the division to defaultDiv,
        /// then reports the change.
        /// </summary>
        private void dragControl_DoubleClick(object sender, EventArgs e)
        {
            base.OnDoubleClick(e);
            if (_param != null)
            {
                SetFreqAxis(_param.FreqSTAR, _param.FreqSTOP);
                _ref = _param.REF;
                _div = defaultDiv;
                this.OnChanged(new SaDisplayEventArgs(this.ZoneStarHz, this.ZoneStopHz, this.ZoneStarIndex, this.ZoneStopIndex));
                this.Refresh();
            }
        }

        /// <summary>
        /// Pans by the pointer movement since dragStartPoint: vertical movement shifts the
        /// reference level, horizontal movement shifts the zone by whole sweep points. The start
        /// point is moved along after each applied shift, so each call uses only the movement since
        /// the last one.
        /// </summary>
        private void Moving(MouseEventArgs e)
        {
            if (_param == null)
            {
                return;
            }

            var start = this.dragStartPoint;
            var position = e.Location;
            var refChanged = false;
            var zoneChanged = true;

            // The reference shifts by the opposite of the level difference between the two Y
            // positions.
            var leveloffset = YtoLevel(position.Y) - YtoLevel(start.Y);
            if (0 < Math.Abs(leveloffset))
            {
                _ref -= leveloffset;
                this.dragStartPoint.Y = position.Y;
                refChanged = true;
            }

            decimal star = _param.FreqSTAR;
            decimal stop = _param.FreqSTOP;
            int pts = (int)_param.PTS;
            // Frequency of a sweep index across the full sweep.
            Func<int, decimal> calc = index => star + (stop - star) * index / (pts - 1);
            if (star != stop)
            {
                if (!this.zonemode)
                {
                    // Zoom mode: the pointer's frequency offset, read against the current zone, is
                    // divided by the point step to get a whole-point shift, applied opposite to
                    // the offset and cut so the zone stays within 0..PTS-1. Example: zone 10 to
                    // 30, step 1 kHz and an offset of +12.5 kHz give 12, cut to 10, so the zone
                    // becomes 0 to 20.
                    decimal offset = GetFreq(position.X) - GetFreq(start.X);
                    decimal d = (stop - star) / (pts - 1);
                    if (d == 0) d = 1;
                    int sp = (int)(offset / d);
                    if (sp < 0)
                    {
                        if (pts <= ZoneStopIndex - sp)
                        {
                            sp = ZoneStopIndex - (pts - 1);
                        }
                    }
                    else if (0 < sp)
                    {
                        if (ZoneStarIndex - sp < 0)
                        {
                            sp = ZoneStarIndex;
                        }
                    }

                    if (sp == 0)
                    {
                        zoneChanged = false;
                    }
                    else
                    {
                        this.ZoneStarIndex -= sp;
                        this.ZoneStopIndex -= sp;
                    }
                }
                else
                {
                    // Zone mode: the zone follows the pointer, keeping its width and the grab
                    // offsets stored at the press. Moving right clamps the stop at PTS-1, moving
                    // left clamps the start at 0, and nothing moves once the zone already touches
                    // that edge.
                    zoneChanged = false;
                    if (0 <= position.X && position.X < Width)
                    {
                        int moveIndex = (pts - 1) * position.X / (GraphRectangle.Width - 1);
                        int moveOffset = position.X - start.X;
                        if (0 < moveOffset)
                        {
                            if (ZoneStopIndex < pts - 1)
                            {
                                ZoneStopIndex = Math.Min(moveIndex + this.zoneMoveInfo.offsetStopIndex, pts - 1);
                                ZoneStarIndex = ZoneStopIndex - this.zoneMoveInfo.offsetStopIndex + this.zoneMoveInfo.offsetStarIndex;
                                zoneChanged = true;
                            }
                        }
                        else if ((moveOffset < 0) && (0 < ZoneStarIndex))
                        {
                            ZoneStarIndex = Math.Max(moveIndex + this.zoneMoveInfo.offsetStarIndex, 0);
                            ZoneStopIndex = ZoneStarIndex + this.zoneMoveInfo.offsetStopIndex - this.zoneMoveInfo.offsetStarIndex;
                            zoneChanged = true;
                        }
                    }
                }

                if (zoneChanged)
                {
                    // Hz values follow the new indices and the horizontal start point catches up,
                    // so the next call measures only new movement.
                    ZoneStarHz = calc(ZoneStarIndex);
                    ZoneStopHz = calc(ZoneStopIndex);
                    this.dragStartPoint.X = position.X;
                }
            }

            if (refChanged || zoneChanged)
            {
                this.Refresh();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            this.DrawRectangle(e.Graphics);
        }
        /// <summary>
        /// In zoom mode a horizontal position maps linearly across the zone's frequencies; in zone
        /// mode the base mapping is used.
        /// </summary>
        protected override decimal GetFreq<T>(T x)
        {
            if (!zonemode)
            {
                decimal r = GetHorizontalRatio(x);
                return ZoneStarHz + (ZoneStopHz - ZoneStarHz) * r;
            }

            return base.GetFreq<T>(x);
        }

        #endregion

        #region マーカや軸線の描画
        protected override void DrawTrace(Graphics g, Size s)
        {
            if (zonemode) DrawTraceZone(g, s);
            else DrawTraceZoom(g, s);
        }

        /// <summary>
        /// Draws each visible trace with at least two samples using only the zone's samples
        /// stretched across the width, and marks its highest level inside the zone. Example: zone
        /// 20 to 30 on a width of 501 puts index 25 at x 250.
        /// </summary>
        private void DrawTraceZoom(Graphics g, Size s)
        {
            var param = this._param;
            // Fewer than two sweep points give no step to divide by, so nothing is drawn.
            if (_param == null || param.PTS < 2) return;

            float azimuthMax = s.Width - 1.0f;

            for (int traceno = 0; traceno < this.traceParamList.Count; traceno++)
            {
                var trace = this.traceParamList[traceno];
                var mdata = trace.Trace;
                if (mdata != null && 2 <= mdata.Length && trace.Visible)
                {
                    List<PointF> pointList = new List<PointF>();
                    var max = new KeyValuePair<int, double>(0, double.MinValue);
                    int zoneStart = ZoneStarIndex;
                    int zoneStop = ZoneStopIndex;
                    for (int i = zoneStart; i <= zoneStop && i < mdata.Length; i++)
                    {
                        double level = mdata[i];
                        float azimuth = (float)(i - zoneStart) / (float)(zoneStop - zoneStart) * azimuthMax;
                        float elevation = (float)this.LevelToY(level);
                        if (float.IsNaN(azimuth))
                        {
                            azimuth = 0;
                        }

                        var p = new PointF(azimuth, elevation);
                        pointList.Add(p);
                        if (max.Value < level)
                        {
                            max = new KeyValuePair<int, double>(i, level);
                        }
                    }

                    // DrawLines needs two points, so a single-point zone becomes a flat line
                    // across the width.
                    if (pointList.Count == 1)
                    {
                        pointList.Add(new PointF(azimuthMax, pointList[0].Y));
                    }

                    using (var pen = new Pen(TraceColor.Get(traceno))) g.DrawLines(pen, pointList.ToArray());
                    float maxx = ((float)(max.Key - zoneStart) / (float)(zoneStop - zoneStart) * azimuthMax);
                    // A one-point window puts the marker at 0, where its point is drawn.
                    if (float.IsNaN(maxx))
                    {
                        maxx = 0;
                    }
                    float maxy = (float)this.LevelToY(mdata[max.Key]);
                    // Marker frequency comes from the full sweep and the sample index; e.g. 0 to
                    // 1000 Hz over 11 points and index 3 give 300 Hz.
                    decimal maxf = param.FreqSTAR + (param.FreqSTOP - param.FreqSTAR) / (param.PTS - 1) * max.Key;

                    this.DrawMarkerPolygon(g, traceno, maxx, maxy);
                    this.DrawMarkerValue(g, s, traceno, (double)maxf, max.Value);
                }
            }
        }

        /// <summary>
        /// Draws every sample of each visible trace across the full width but searches the peak
        /// only within the zone; the shading is painted just before the first trace's line, so it
        /// lies beneath it.
        /// </summary>
        private void DrawTraceZone(Graphics g, Size s)
        {
            var param = this._param;
            if (param == null || param.PTS < 2) return;

            // Pixels per sweep point; e.g. width 501 and 101 points give 5.
            float scaleX = (s.Width - 1) / (float)(param.PTS - 1);

            for (int traceno = 0; traceno < this.traceParamList.Count; traceno++)
            {
                var trace = this.traceParamList[traceno];
                var mdata = trace.Trace;
                if (mdata != null && 2 <= mdata.Length && trace.Visible)
                {
                    List<PointF> pointList = new List<PointF>();
                    var max = new KeyValuePair<int, double>(0, double.MinValue);
                    for (int i = 0; i < mdata.Length; i++)
                    {
                        double level = mdata[i];
                        float elevation = (float)this.LevelToY(level);
                        float azimuth = i * scaleX;
                        if (float.IsNaN(azimuth))
                        {
                            azimuth = 0;
                        }

                        var p = new PointF(azimuth, elevation);
                        pointList.Add(p);
                        if (max.Value < level && ZoneStarIndex <= i && i <= ZoneStopIndex)
                        {
                            max = new KeyValuePair<int, double>(i, level);
                        }
                    }

                    if (traceno == 0) this.DrawZone(g, s);

                    using (var pen = new Pen(TraceColor.Get(traceno))) g.DrawLines(pen, pointList.ToArray());
                    float maxx = max.Key * scaleX;
                    float maxy = (float)this.LevelToY(mdata[max.Key]);
                    decimal maxf = param.FreqSTAR + (param.FreqSTOP - param.FreqSTAR) / (param.PTS - 1) * max.Key;
                    this.DrawMarkerPolygon(g, traceno, maxx, maxy);
                    this.DrawMarkerValue(g, s, traceno, (double)maxf, max.Value);
                }
            }
        }

        /// <summary>
        /// Shades the areas outside the zone with half-transparent ForeColor and labels its start
        /// and stop frequencies in bold along the bottom. The start label sits left of the zone
        /// edge unless it would leave the graph, the stop label right of it unless it would
        /// overflow, and if the two would overlap the stop label is raised one line.
        /// </summary>
        private void DrawZone(Graphics g, Size s)
        {
            if (_param != null)
            {
                using var b = new SolidBrush(this.ForeColor);
                using var brush = new SolidBrush(Color.FromArgb(128, ForeColor));
                int width = s.Width - 1;
                int height = s.Height - 1;
                // Called from DrawTraceZone, which has already ensured at least two points, so the
                // divisor is not zero.
                Func<decimal, decimal> calc = (i) => width * i / (_param.PTS - 1);
                float x1 = (float)calc(ZoneStarIndex);
                float x2 = (float)calc(ZoneStopIndex);
                g.FillRectangle(brush, 0, 0, x1 - 0, height);
                g.FillRectangle(brush, x2, 0, width - x2, height);

                Func<decimal, string> tostr = freq => new Hertz(freq).ToString();
                string star = tostr(ZoneStarHz);
                string stop = tostr(ZoneStopHz);
                using var font = new Font(Font, FontStyle.Bold);
                Func<string, SizeF> measure = (text) => g.MeasureString(text, font);
                var sizestar = measure(star);
                var sizestop = measure(stop);
                float startX = x1 - sizestar.Width < 0 ? x1 : x1 - sizestar.Width;
                float stopX = x2 + sizestop.Width < s.Width ? x2 : x2 - sizestop.Width;
                float stopY = stopX < startX + sizestar.Width ? height - sizestop.Height * 2 : height - sizestop.Height;

                g.DrawString(star, font, b, startX, height - sizestar.Height);
                g.DrawString(stop, font, b, stopX, stopY);
            }
        }

        /// <summary>
        /// In zoom mode with a non-zero span the axis shows the zone's start, stop and point count,
        /// e.g. indices 2 to 8 give 7 points; otherwise the base axis is drawn.
        /// </summary>
        protected override void DrawHorizontalAxis(Graphics g)
        {
            var param = this._param;
            if (param == null || param.FreqSTAR == param.FreqSTOP || this.zonemode)
            {
                base.DrawHorizontalAxis(g);
            }
            else
            {
                var star = new Hertz(this.ZoneStarHz);
                var stop = new Hertz(this.ZoneStopHz);
                var point = (ZoneStopIndex - ZoneStarIndex + 1).ToString(formatSweepPoint);
                this.DrawHorizontalAxis(g, star, point, stop);
            }
        }

        /// <summary>
        /// While a selection exists, draws its outline, a translucent fill and a dot of radius 5 at
        /// the press point.
        /// </summary>
        private void DrawRectangle(Graphics g)
        {
            if (this.dragRectangle != Rectangle.Empty)
            {
                g.DrawRectangle(Pens.DeepSkyBlue, this.dragRectangle);
                using (var fill = new SolidBrush(Color.FromArgb(64, Color.DeepSkyBlue))) g.FillRectangle(fill, this.dragRectangle);

                var start = this.dragStartPoint;
                int r = 5;
                g.FillEllipse(Brushes.DeepSkyBlue, start.X - r, start.Y - r, r * 2, r * 2);
            }
        }

        #endregion
    }
}
