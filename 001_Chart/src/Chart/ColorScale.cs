/*
 * Combines a ColorBar with two NumericTextBox controls, the maximum above and the minimum below,
 * and draws tick labels between them. Minimum and Maximum are held in the text boxes as decimals.
 * Each box's ValueChanged handler copies the value into the bar, raises this control's
 * ValueChanged and moves focus off the box. Colour lookups go to the bar, whose range changes only
 * through those handlers.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Chart
{
    public class ColorScale : Control, IChartScale
    {
        private readonly NumericTextBox min = new NumericTextBox();
        private readonly NumericTextBox max = new NumericTextBox();
        private readonly ColorBar bar = new ColorBar();

        public event EventHandler ValueChanged;

        private ushort _barWidth = 10;
        public ushort BarWidth
        {
            get { return _barWidth; }
            set
            {
                _barWidth = value;
                Invalidate();
            }
        }
        private ushort _tickCount = 7;
        public ushort TickCount
        {
            get { return _tickCount; }
            set
            {
                if (value < 2 || 256 < value) throw new ArgumentOutOfRangeException();
                _tickCount = value;
                Invalidate();
            }
        }
        public Color[] ColorArray
        {
            get { return bar.ColorArray; }
            set { bar.ColorArray = value; }
        }
        public ushort ColorCount
        {
            get { return bar.ColorCount; }
            set { bar.ColorCount = value; Refresh(); }
        }
        /// <summary>
        /// Setting goes through the text box, which clamps the value and fires ValueChanged, and
        /// that updates the bar. The cast to decimal throws for NaN, infinity or magnitudes beyond
        /// decimal's range.
        /// </summary>
        public double Maximum
        {
            get { return (double)max.Value; }
            set { max.Value = (decimal)value; }
        }
        public double Minimum
        {
            get { return (double)min.Value; }
            set { min.Value = (decimal)value; }
        }
        public byte Alpha
        {
            get { return bar.Alpha; }
            set { bar.Alpha = value; }
        }
        public bool IsEdittingScale
        {
            get
            {
                return min.Focused || max.Focused;
            }
        }

        public ColorScale()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            BackColor = Color.Transparent;

            bar.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left;
            max.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            min.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;

            max.BorderStyle = min.BorderStyle =
                BorderStyle.Fixed3D;
            max.BackColor = min.BackColor = Color.Transparent;

            max.TextAlign = min.TextAlign =
                HorizontalAlignment.Right;

            Controls.Add(bar);
            Controls.Add(max);
            Controls.Add(min);

            min.ValueChanged += (sender, e) =>
            {
                bar.Minimum = (double)min.Value;

                var d = ValueChanged;
                if (null != d) d(this, EventArgs.Empty);

                // Because the text box raises ValueChanged on Enter, pressing Enter both commits
                // the value and leaves the box.
                if (min.Focused) ReleaseFocus(min);
            };
            max.ValueChanged += (sender, e) =>
            {
                bar.Maximum = (double)max.Value;

                var d = ValueChanged;
                if (null != d) d(this, EventArgs.Empty);

                if (max.Focused) ReleaseFocus(max);
            };
        }
        public Color GetColor(double value)
        {
            return bar.GetColor(value);
        }
        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Invalidate();
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            ResizeChildControls();
            int tickCount = TickCount;
            int height = Height;
            int fontheight = Font.Height;
            // Halves the tick count until each interval is at least one font height. With Height
            // 100, a 16-pixel font and 7 ticks, 112 exceeds 100, so the count drops to 3. A very
            // short control can reach 0, which step and the label loop both handle.
            for (; height < tickCount * fontheight;)
                tickCount /= 2;

            // The labels cover the same span as the bar, which sits half a font height down and is
            // one font height shorter than the control.
            float y0 = fontheight / 2;
            float pitchf = (float)(height - fontheight) / tickCount;
            decimal min = this.min.Value, max = this.max.Value;
            decimal step = (0 == tickCount) ? decimal.Zero : (max - min) / tickCount;
            base.OnPaint(e);
            // Only inner labels are drawn, since the text boxes show the ends. With range 0..60
            // and 3 ticks, step is 20 and the labels 40 and 20 are right-aligned at the right
            // edge.
            for (int i = 1; i < tickCount; ++i)
            {
                string text = (max - i * step).ToString("0.##");
                StringFormat sf = new StringFormat();
                sf.Alignment = StringAlignment.Far;
                sf.LineAlignment = StringAlignment.Center;
                e.Graphics.DrawString(text, Font, Brushes.Black, Width, y0 + pitchf * i, sf);
                sf.Dispose();
            }
            if (DesignMode) ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.InactiveBorder, ButtonBorderStyle.Dashed);
        }
        /// <summary>
        /// Runs on every paint: the bar goes at the left, BarWidth wide, and the boxes fill the
        /// remaining width at top and bottom.
        /// </summary>
        private void ResizeChildControls()
        {
            bar.Location = new Point(0, Font.Height / 2);
            bar.Height = Height - Font.Height;
            bar.Width = BarWidth;
            max.Location = new Point(BarWidth, 0);
            min.Location = new Point(BarWidth, Height - min.Height);
            max.Width = min.Width = Width - bar.Width;
        }
        /// <summary>
        /// Walks up the parents to the first one that can take focus; if none can, focus stays
        /// where it is.
        /// </summary>
        private void ReleaseFocus(Control control)
        {
            var parent = control?.Parent;
            if (parent != null)
            {
                if (parent.CanFocus)
                    parent.Focus();
                else
                    ReleaseFocus(parent);
            }
        }
    }
}
