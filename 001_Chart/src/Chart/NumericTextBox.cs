/*
 * A TextBox restricted to decimal numbers. Typed characters other than backspace, digits, a
 * leading minus and one point are refused, pasting is dropped and the Text setter does nothing.
 * Value parses the text on each read and falls back to the last value that parsed. Assigning Value
 * clamps it to Minimum..Maximum, rewrites the text and raises ValueChanged. Enter and validation
 * both assign Value to itself, which normalises the text and raises the event.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Security.Permissions;
using System.Windows.Forms;

namespace Chart
{
    public class NumericTextBox : TextBox
    {
        const ushort MAX_DIGIT_LENGTH = 28;

        public event EventHandler ValueChanged;


        /// <summary>
        /// The default range is plus or minus 28 nines, the most digits OnKeyPress lets through.
        /// </summary>
        private decimal _minimum = -GetInternalMaximum();
        public virtual decimal Minimum
        {
            get { return _minimum; }
            set
            {
                // Minimum is capped at Maximum, and a current Value below it is raised to it,
                // which fires ValueChanged; Maximum mirrors this.
                value = Math.Min(value, Maximum);
                _minimum = value;
                if (Value < value) Value = value;
            }
        }
        private decimal _maximum = GetInternalMaximum();
        public virtual decimal Maximum
        {
            get { return _maximum; }
            set
            {
                value = Math.Max(value, Minimum);
                _maximum = value;
                if (value < Value) Value = value;
            }
        }
        /// <summary>
        /// Whether a point and a minus may be typed; both are allowed by default.
        /// </summary>
        public bool AllowDecimal { get; set; } = true;
        public bool AllowNegative { get; set; } = true;
        private decimal _value;
        public virtual decimal Value
        {
            get
            {
                decimal n;
                // When the text does not parse, for example while it is empty or just "-", the
                // cached value is returned.
                if (decimal.TryParse(this.Text, out n))
                {
                    _value = n;
                }
                return _value;
            }
            set
            {
                value = Math.Max(value, Minimum);
                value = Math.Min(value, Maximum);
                base.Text = value.ToString();
                // Raised on every assignment, even when the value is unchanged.
                OnValueChanged(EventArgs.Empty);
            }
        }

        /// <summary>
        /// The IME stays disabled as set in the constructor, because assignments are ignored.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public new ImeMode ImeMode
        {
            get { return base.ImeMode; }
            set { /* DO NOTHING */ }
        }

        /// <summary>
        /// Assignments are ignored; the Value setter writes base.Text directly.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override string Text
        {
            get { return base.Text; }
            set { }
        }

        public NumericTextBox()
        {
            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            base.ImeMode = ImeMode.Disable;
            this.ContextMenu = new ContextMenu();
            this.TextAlign = HorizontalAlignment.Right;
        }

        [SecurityPermission(SecurityAction.Demand, Flags = SecurityPermissionFlag.UnmanagedCode)]
        protected override void WndProc(ref Message m)
        {
            // WM_PASTE is dropped, so pasted text never bypasses the key filter.
            const int WM_PASTE = 0x0302;
            if (m.Msg != WM_PASTE)
                base.WndProc(ref m);
        }
        [UIPermission(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Enter without Ctrl or Alt commits the text through the Value setter and is reported
            // as handled.
            if (Keys.Return == (keyData & Keys.KeyCode) && 0 == (keyData & (Keys.Control | Keys.Alt)))
            {
                this.Value = this.Value;
                return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            char c = e.KeyChar;
            if (c == '\b') return; // 値：8 Backspaceキー
            // Characters are refused once the text holds 28 digits, not counting the sign and the
            // point.
            if (!IsAcceptableLength()) { e.Handled = true; return; } // 桁数が28を超える
            if ('0' <= c && c <= '9') return;
            if (c == '-' && AllowNegative)
            {
                // A minus is accepted into empty text, over a selection starting at the beginning,
                // or at the start when none is present.
                if (Text == null
                    || Text.Length == 0
                    || (this.SelectionStart == 0 && (0 < this.SelectionLength || (this.SelectionLength == 0 && !Text.Contains('-')))))
                    return;
            }
            if (c == '.' && AllowDecimal)
            {
                if (Text == null || Text.IndexOf('.') < 0) return;
            }
            e.Handled = true;
            return;
        }
        protected override void OnValidating(CancelEventArgs e)
        {
            base.OnValidating(e);
            Value = Value; // This statements proceed format and scope check.
        }
        protected virtual void OnValueChanged(EventArgs e)
        {
            ValueChanged?.Invoke(this, e);
        }

        /// <summary>
        /// Counts characters other than a minus and a point; for "-12.5" the count is 3.
        /// </summary>
        private bool IsAcceptableLength()
        {
            if (Text == null) return true;
            var count = Text.Length;
            if (Text.Contains('-')) count--;
            if (Text.Contains('.')) count--;
            return count < MAX_DIGIT_LENGTH;
        }

        /// <summary>
        /// <see cref="NumericTextBox"/>の表示上の最大値を返す。
        /// 28桁の数値を入力できる<see cref="NumericTextBox"/>の場合は、"9999999999999999999999999999"を返す。
        /// </summary>
        internal static decimal GetInternalMaximum()
        {
            decimal dec = default(decimal);
            for (int i = 0; i < MAX_DIGIT_LENGTH; i++)
                dec = dec * 10M + 9M;
            return dec;
        }
    }
}
