/*
 * A vertical colour-bar control that also acts as an IChartScale. It maps values onto ColorArray
 * with Maximum at the top, shown in the first colour, and Minimum at the bottom, shown in the
 * last. GetColor snaps a value to one of ColorCount evenly spaced levels before the lookup.
 * OnPaint draws those same levels as blocks, or draws a continuous gradient when the control is
 * too short for them.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;

namespace Chart
{
    public class ColorBar : Control, IChartScale
    {
        private ushort _colorCount = 7;
        public ushort ColorCount
        {
            get { return _colorCount; }
            set
            {
                if (value < 2 || 256 < value) throw new ArgumentOutOfRangeException();
                _colorCount = value;
                Invalidate();
            }
        }
        // ★注意！
        // ・一度でも代入された配列は、絶対に編集しないでください。再代入や配列の入れ替えは可能です。
        // ・一度でも代入された配列は、絶対に編集しないでください。再代入や配列の入れ替えは可能です。
        // ・一度でも代入された配列は、絶対に編集しないでください。再代入や配列の入れ替えは可能です。
        private Color[] _colorArray = new Color[]
                {
                    Color.FromArgb(255, 0, 0),
                    Color.FromArgb(255, 255, 0),
                    Color.FromArgb(0, 255, 255),
                    Color.FromArgb(0, 0, 255),
                };
        /// <summary>
        /// The getter returns the stored array itself, and only assignment calls Invalidate, so
        /// edits to its elements would not be redrawn.
        /// </summary>
        public Color[] ColorArray
        {
            get { return _colorArray; }
            set { _colorArray = value; Invalidate(); }
        }

        public byte Alpha { get; set; } = 255; // Color.AのAlpha値(0～255)

        public double Maximum { get; set; } = 100;
        public double Minimum { get; set; }
        public double Span
        {
            get { return Maximum - Minimum; }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Invalidate();
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            if (0 != Width && 0 != Height)
            {
                if (null != ColorArray && 2 <= ColorArray.Length)
                {
                    if (2 <= ColorCount)
                    {
                        // With fewer pixel rows than levels, each block would be under one pixel
                        // tall, so a gradient is drawn instead.
                        if (Height < ColorCount)
                        {
                            PaintLinear(e.Graphics);
                        }
                        else
                        {
                            PaintBlock(e.Graphics);
                        }
                        if (DesignMode) ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ActiveBorder, ButtonBorderStyle.Dashed);
                    }
                }
            }
            base.OnPaint(e);
        }
        protected virtual void PaintLinear(Graphics g)
        {
            LinearGradientBrush brush = new LinearGradientBrush(ClientRectangle, default(Color), default(Color), LinearGradientMode.Vertical);
            ColorBlend cb = new ColorBlend();
            cb.Colors = ColorArray;
            // Colours are spaced evenly from top to bottom; four colours get positions 0, 1/3, 2/3
            // and 1.
            cb.Positions = new float[ColorArray.Length];
            for (int i = 0; i < cb.Positions.Length; ++i)
                cb.Positions[i] = (float)i / (cb.Positions.Length - 1);
            brush.InterpolationColors = cb;
            g.FillRectangle(brush, ClientRectangle);
            brush.Dispose();
        }
        protected virtual void PaintBlock(Graphics g)
        {
            float pitchf = (float)Height / ColorCount;
            for (int i = 0; i < ColorCount; ++i)
            {
                // Block i shows level Maximum - Span * i / (ColorCount - 1), the same levels
                // GetColor snaps to, and is painted opaque whatever Alpha is.
                double value = Maximum - Span * i / (ColorCount - 1);
                using (SolidBrush brush = new SolidBrush(Color.FromArgb(255, GetColorInner(value))))
                {
                    g.FillRectangle(brush, 0, pitchf * i, Width, pitchf);
                }
            }
        }
        /// <summary>
        /// Truncation picks the level at or above the value. With range 0..100 and ColorCount 7,
        /// the levels are 100, 83.3, 66.7, 50, 33.3, 16.7 and 0, and 60 gives 40 / 100 * 6 = 2.4,
        /// so index 2 and level 66.7.
        /// </summary>
        public Color GetColor(double value)
        {
            int index = (int)((Maximum - value) / Span * (ColorCount - 1));
            value = Maximum - Span * index / (ColorCount - 1);
            return GetColorInner(value);
        }
        /// <summary>
        /// Blends linearly between the two ColorArray entries around the value's relative position,
        /// clamped to the ends. With the default four colours and range 0..100, a value of 50 gives
        /// n = 1.5, halfway from yellow to cyan, which is (127, 255, 127). A Span of 0 gives the
        /// first colour.
        /// </summary>
        private Color GetColorInner(double value)
        {
            double x = 0 == Span ? 0 : 1 - (value - Minimum) / Span;
            x = Math.Max(0d, x);
            x = Math.Min(1d, x);
            double n = (ColorArray.Length - 1) * x;
            int a = (int)Math.Floor(n);
            int b = (int)Math.Ceiling(n);
            double c = a == b ? 0 : n % 1;
            Color clrA = ColorArray[a];
            Color clrB = ColorArray[b];

            return Color.FromArgb(Alpha
                , (int)(clrA.R + (clrB.R - clrA.R) * c)
                , (int)(clrA.G + (clrB.G - clrA.G) * c)
                , (int)(clrA.B + (clrB.B - clrA.B) * c));
        }
    }
}
