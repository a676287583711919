using System;
using System.Windows.Forms;
using Chart;

namespace SpectrumAnalyzerInterfaces
{
    /// <summary>
    /// A NumericTextBox with its unit written on its right.
    /// </summary>
    public class NumericUnitBox : UserControl
    {
        private readonly NumericTextBox box = new NumericTextBox { Dock = DockStyle.Fill };
        // Written in the text box's colour, not the parent's.
        private readonly Label label = new Label { Dock = DockStyle.Right, AutoSize = true, TextAlign = System.Drawing.ContentAlignment.MiddleLeft, ForeColor = System.Drawing.SystemColors.WindowText };

        public event EventHandler ValueChanged;

        public NumericUnitBox()
        {
            Controls.Add(box);
            Controls.Add(label);
            box.ValueChanged += (sender, e) => ValueChanged?.Invoke(this, e);
        }

        public bool AllowDecimal { get { return box.AllowDecimal; } set { box.AllowDecimal = value; } }
        public bool AllowNegative { get { return box.AllowNegative; } set { box.AllowNegative = value; } }
        public decimal Minimum { get { return box.Minimum; } set { box.Minimum = value; } }
        public decimal Maximum { get { return box.Maximum; } set { box.Maximum = value; } }
        public decimal Value { get { return box.Value; } set { box.Value = value; } }
        public string Unit { get { return label.Text; } set { label.Text = value; } }

        protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
        {
            // As high as the text box inside, whatever height is asked for.
            base.SetBoundsCore(x, y, width, box.Height, specified);
        }
    }

    /// <summary>
    /// A frequency in Hz.
    /// </summary>
    public class FreqBox : NumericUnitBox
    {
        public FreqBox() { Unit = "Hz"; }
    }

    /// <summary>
    /// A time in seconds.
    /// </summary>
    public class SecBox : NumericUnitBox
    {
        public SecBox() { Unit = "s"; }
    }
}
