/*
 * Collects the descriptive data stored with a measurement. GetTag reads the eight input fields
 * into a new ZeroTag, and SetTag writes a ZeroTag's values back into them. The fields are built in
 * code as a two-row grid with each caption above its field.
 */
using System.Windows.Forms;

namespace CYDEVIK
{
  /// <summary>
  /// Tag panel: the product model, lot, serial, operator, comment, temperature, humidity and date
  /// kept with a measurement (ZeroTag).
  /// </summary>
  public class ControlTag : UserControl
  {
    public ControlTag()
    {
      this.initializeComponent();
    }
    #region " Get & Set Method "
    internal ZeroTag GetTag()
    {
      // A new ZeroTag is built on each call, so the caller's object stays detached from the
      // controls.
      return new ZeroTag()
      {
        Model = this.txtModel.Text,
        Lot = this.txtLot.Text,
        Serial = this.txtSerial.Text,
        Operator = this.txtOperator.Text,
        Comment = this.txtComment.Text,
        Temperature = (short)this.numTemperature.Value,
        Humidity = (short)this.numHumidity.Value,
        Date = this.dtpDate.Value
      };
    }
    /// <summary>
    /// A null argument leaves all the current values as they are.
    /// </summary>
    internal void SetTag(ZeroTag obj)
    {
      if (null == obj) return;
      //
      this.txtModel.Text = obj.Model;
      this.txtLot.Text = obj.Lot;
      this.txtSerial.Text = obj.Serial;
      this.txtOperator.Text = obj.Operator;
      this.txtComment.Text = obj.Comment;
      this.numTemperature.Value = obj.Temperature;
      this.numHumidity.Value = obj.Humidity;
      // DateTimePicker throws ArgumentOutOfRangeException for a date outside its MinDate to
      // MaxDate range, and by then the earlier fields already hold the new values.
      this.dtpDate.Value = obj.Date;
    }
    #endregion
    #region " Auto generated code "
    private void initializeComponent()
    {
      this.tlp = new TableLayoutPanel();
      this.txtModel = new TextBox();
      this.txtLot = new TextBox();
      this.txtSerial = new TextBox();
      this.txtOperator = new TextBox();
      this.numTemperature = new NumericUpDown();
      this.numHumidity = new NumericUpDown();
      this.dtpDate = new DateTimePicker();
      this.txtComment = new TextBox();
      // Layout stays suspended while the grid is filled, so the panel is laid out once, with all
      // its rows and columns, when it resumes.
      this.tlp.SuspendLayout();
      this.SuspendLayout();
      //
      // tlp: a caption row over a row of fields; the comment takes the width left over.
      //
      this.tlp.Dock = DockStyle.Fill;
      this.tlp.ColumnCount = 8;
      this.tlp.RowCount = 2;
      Control[] fields = { this.txtModel, this.txtLot, this.txtSerial, this.txtOperator, this.numTemperature, this.numHumidity, this.dtpDate, this.txtComment };
      string[] captions = { "Model", "Lot", "Serial", "Operator", "Temperature", "Humidity", "Date", "Comment" };
      for (int i = 0; i < fields.Length; i++)
      {
        // The first seven columns are 110 pixels wide each, and the comment column takes what is
        // left: at the initial width, 900 - 7 × 110 = 130 pixels.
        this.tlp.ColumnStyles.Add(i < fields.Length - 1 ? new ColumnStyle(SizeType.Absolute, 110F) : new ColumnStyle(SizeType.Percent, 100F));
        // Captions go in row 0, anchored to the bottom left so they sit just above their field in
        // row 1.
        this.tlp.Controls.Add(new Label() { Text = captions[i], AutoSize = true, Anchor = AnchorStyles.Left | AnchorStyles.Bottom }, i, 0);
        fields[i].Dock = DockStyle.Fill;
        this.tlp.Controls.Add(fields[i], i, 1);
      }
      this.tlp.RowStyles.Add(new RowStyle(SizeType.AutoSize));
      // Row 0 is sized to the captions, and row 1 takes all the remaining height.
      this.tlp.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
      this.txtComment.Multiline = true;
      this.txtComment.ScrollBars = ScrollBars.Vertical;
      // Both are stored as 16-bit integers.
      foreach (NumericUpDown num in new[] { this.numTemperature, this.numHumidity })
      {
        // The range is exactly that of short, so the short casts in GetTag cannot overflow, and
        // any stored short fits when SetTag assigns it.
        num.Minimum = short.MinValue;
        num.Maximum = short.MaxValue;
      }
      this.dtpDate.Format = DateTimePickerFormat.Short;
      //
      // ControlTag
      //
      this.Controls.Add(this.tlp);
      this.Name = "ControlTag";
      this.Size = new System.Drawing.Size(900, 60);
      this.tlp.ResumeLayout(false);
      this.tlp.PerformLayout();
      this.ResumeLayout(false);
    }
    private TableLayoutPanel tlp;
    private TextBox txtModel;
    private TextBox txtLot;
    private TextBox txtSerial;
    private TextBox txtOperator;
    private NumericUpDown numTemperature;
    private NumericUpDown numHumidity;
    private DateTimePicker dtpDate;
    private TextBox txtComment;
    #endregion
  }
}
