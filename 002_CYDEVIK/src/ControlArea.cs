/*
 * Lets the user load an image, drag a selection rectangle over it and set a grid of rows and
 * columns, line and circle colors, widths, circle radius and layer names, then paints that grid
 * live over the image. The selection is kept in ratioRectangle as fractions of the displayed image
 * area, so it stays put when the picture box is resized. Mouse handlers run calcRectangle, which
 * updates ratioRectangle, and then trigger a repaint; every option control also invalidates the
 * picture box when it changes. GetArea and SetArea copy the whole state to and from a ZeroArea,
 * and ValidateConfiguration reports the first missing image, area or layer.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace CYDEVIK
{
  public class ControlArea : UserControl
  {
    #region " Initialization Code "
    public ControlArea()
    {
      // The designer controls must exist before the initialize helpers below attach handlers to
      // them.
      this.initializeComponent();

      this.initializeColorComboBox();
      this.initializeImageButton();
      this.initializeNumericUpDown();
      this.initializePictureBox();
    }
    /// <summary>
    /// Fills both color lists from the public static Color properties of System.Drawing.Color and
    /// wires owner drawing and repaint on selection.
    /// </summary>
    void initializeColorComboBox()
    {
      ComboBox[] combobox = { this.cmbColors, this.cmbSelection };
      //
      foreach (ComboBox target in combobox)
      {
        // Keeps only properties typed Color, drops Transparent and sorts by hue, then saturation,
        // then brightness. ToArray runs once per combo box, so each box gets its own array with
        // the same order.
        target.DataSource = typeof(Color).GetProperties(BindingFlags.Static | BindingFlags.Public | BindingFlags.GetProperty)
                                         .Where(propInfo => typeof(Color) == propInfo.PropertyType)
                                         .Where(propInfo => !Color.Transparent.Equals(propInfo.GetValue(null)))
                                         .Select(propInfo => new { propInfo, color = (Color)propInfo.GetValue(null) })
                                         .OrderBy(a => a.color.GetHue())
                                         .ThenBy(a => a.color.GetSaturation())
                                         .ThenBy(a => a.color.GetBrightness())
                                         .Select(a => a.color)
                                         .ToArray();
        // This handler fires only because the designer sets DrawMode to OwnerDrawFixed.
        target.DrawItem += (sender, e) =>
        {
          // Reads the color at the drawn index from cmbColors' list for either box; both lists
          // come from the same query, so the indexes line up.
          Color cl = (Color)this.cmbColors.Items[e.Index];
          //
          e.DrawBackground();
          // Swatch is 10 pixels wide, inset 3 pixels from the item's left and top and bottom
          // edges.
          using (var swatch = new SolidBrush(cl)) e.Graphics.FillRectangle(swatch, e.Bounds.X + 3, e.Bounds.Y + 3, 10, e.Bounds.Height - 6);
          // Text starts at X + 13, right after the swatch, and shows the property name, such as
          // "Red".
          using (var text = new SolidBrush(e.ForeColor)) e.Graphics.DrawString(cl.Name, e.Font, text, e.Bounds.X + 13, e.Bounds.Y);
          e.DrawFocusRectangle();
        };
      }
      //
      this.cmbColors.SelectedValueChanged += (s, e) => this.pictureBox.Invalidate();
      this.cmbSelection.SelectedValueChanged += (s, e) => this.pictureBox.Invalidate();
    }
    /// <summary>
    /// The dialog callback sets the chosen file as the picture box background, which
    /// getImageResizedRectangle then scales to fit.
    /// </summary>
    void initializeImageButton()
    {
      this.btnImage.Click += (sender, e) =>
      {
        Util.Show<OpenFileDialog>(this, "JPEG files (*.jpg; *.jpeg)|*.jpg;*.jpeg|PNG Files(*.png)|*.png|Bitmap files(*.bmp)|*.bmp", path => this.pictureBox.BackgroundImage = System.Drawing.Image.FromFile(path));
      };
    }
    void initializeNumericUpDown()
    {
      // Any change to rows, columns, the two widths or the radius repaints the overlay.
      foreach (NumericUpDown target in new[] { this.numRows, this.numColumns, this.numWidth1, this.numWidth2, this.numRadius })
      {
        target.ValueChanged += (sender, e) => this.pictureBox.Invalidate();
      }
    }
    /// <summary>
    /// A left press inside the displayed image starts a drag; moves and the release update the
    /// selection; Paint draws the grid from the stored ratios.
    /// </summary>
    void initializePictureBox()
    {
      this.pictureBox.MouseDown += (sender, e) =>
      {
        if (MouseButtons.Left != e.Button) return;
        // A press on the letterbox margin around the image does not start a drag, so
        // dragStartLocation keeps its previous value.
        if (!this.isInsideImage(e.Location)) return;
        //
        this.dragStartLocation = e.Location;
      };
      this.pictureBox.MouseMove += (sender, e) =>
      {
        // Move does not check the button; calcRectangle returns false while dragStartLocation is
        // Point.Empty, so moves do nothing outside a drag.
        if (!this.calcRectangle(e.Location)) return;
        //
        this.pictureBox.Invalidate();
      };
      this.pictureBox.MouseUp += (sender, e) =>
      {
        if (MouseButtons.Left != e.Button) return;
        if (!this.calcRectangle(e.Location)) return;
        //
        this.pictureBox.Refresh();
        // Point.Empty marks that no drag is in progress.
        this.dragStartLocation = Point.Empty;
      };
      this.pictureBox.Paint += (sender, e) =>
      {
        // Nothing is drawn until both an image is shown and a non-empty selection exists.
        Rectangle rectImage = this.getImageResizedRectangle() ?? Rectangle.Empty;
        RectangleF rectRatio = this.ratioRectangle;
        if (Rectangle.Empty == rectImage || RectangleF.Empty == rectRatio) return;
        // Line
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
        // Column
        int cnt_row = (int)this.numRows.Value;
        int cnt_col = (int)this.numColumns.Value;
        // Column start point
        float x = rectImage.X + rectRatio.X * rectImage.Width;
        float y = rectImage.Y + rectRatio.Y * rectImage.Height;
        float w = rectRatio.Width * rectImage.Width;
        float h = rectRatio.Height * rectImage.Height;
        // Column split factor
        double step_x = (w - 1) / (cnt_col - 1);
        double step_y = (h - 1) / (cnt_row - 1);
        //
        using (Pen penBack = new Pen((Color)this.cmbColors.SelectedItem, (float)this.numWidth1.Value))
        using (Pen penFore = new Pen((Color)this.cmbSelection.SelectedItem, (float)this.numWidth2.Value))
        {
          // Horizontal
          for (int cnt = 0; cnt < cnt_row; cnt++)
          {
            // Offsets are truncated to whole pixels; the circle loop below uses the same
            // truncation, so circles sit on the line crossings.
            float py = y + (int)(step_y * cnt);
            e.Graphics.DrawLine(penBack, x, py, x + w, py);
          }
          // Vertical
          for (int cnt = 0; cnt < cnt_col; cnt++)
          {
            float px = x + (int)(step_x * cnt);
            e.Graphics.DrawLine(penBack, px, y, px, y + h);
          }
          // Circle
          for (int row = 0; row < cnt_row; row++)
          {
            for (int col = 0; col < cnt_col; col++)
            {
              float dy = y + (int)(step_y * row);
              float dx = x + (int)(step_x * col);
              // Each circle is centered on a crossing, with a bounding square of side 2 * radius.
              int dr = (int)this.numRadius.Value;
              e.Graphics.DrawEllipse(penFore, dx - dr, dy - dr, dr * 2, dr * 2);
            }
          }
        }
      };
    }
    #endregion
    #region " Ratio Calc "
    /// <summary>
    /// Returns where the background image appears when scaled to fit the client area with its
    /// aspect ratio kept and centered, or null when the image or the client area has no size.
    /// </summary>
    Rectangle? getImageResizedRectangle()
    {
      Size size = this.pictureBox.ClientSize;
      Size bgsz = this.pictureBox.BackgroundImage?.Size ?? Size.Empty;
      //
      int bw = bgsz.Width, bh = bgsz.Height;
      int cw = size.Width, ch = size.Height;
      if (bw <= 0 || bh <= 0 || cw <= 0 || ch <= 0) return null;
      //
      double resize = Math.Min((double)cw / bw, (double)ch / bh);
      int nw = (int)(resize * bw), nh = (int)(resize * bh);
      int px = (cw - nw) / 2, py = (ch - nh) / 2;
      //
      return new Rectangle(px, py, nw, nh);
    }
    bool isInsideImage(Point point)
    {
      Rectangle? rect = this.getImageResizedRectangle();
      if (null == rect) return false;
      //
      return rect.Value.Contains(point);
    }
    /// <summary>
    /// Returns false without changing the selection when no drag is active or no image is shown;
    /// otherwise it stores the dragged rectangle as fractions of the image rectangle.
    /// </summary>
    bool calcRectangle(Point point)
    {
      Point p1 = this.dragStartLocation;
      Rectangle rect = this.getImageResizedRectangle() ?? Rectangle.Empty;
      //
      if (Point.Empty == p1 || Rectangle.Empty == rect) return false;
      // Clamping first keeps the selection inside the image even when the mouse leaves it.
      this.fixPointInsideRectangle(rect, ref point);
      //
      Rectangle rectOut = this.pointsToRectangle(point, p1);
      this.ratioRectangle = this.rectsToRatioRect(rect, rectOut);
      //
      return true;
    }
    /// <summary>
    /// Clamps to Left..Right and Top..Bottom inclusive; Right and Bottom are one past the last
    /// pixel, so a full-width drag yields a width ratio of exactly 1. For rect (0,50,400,200), the
    /// point (450,20) becomes (400,50).
    /// </summary>
    void fixPointInsideRectangle(Rectangle rect, ref Point point)
    {
      point.X = Math.Max(point.X, rect.Left);
      point.X = Math.Min(point.X, rect.Right);
      point.Y = Math.Max(point.Y, rect.Top);
      point.Y = Math.Min(point.Y, rect.Bottom);
    }
    /// <summary>
    /// Orders the corners so a drag in any direction gives a rectangle with non-negative width and
    /// height.
    /// </summary>
    Rectangle pointsToRectangle(Point p1, Point p2)
    {
      int left = Math.Min(p1.X, p2.X);
      int top = Math.Min(p1.Y, p2.Y);
      int width = Math.Abs(p1.X - p2.X);
      int height = Math.Abs(p1.Y - p2.Y);
      //
      return new Rectangle(left, top, width, height);
    }
    /// <summary>
    /// Expresses inside relative to outside as fractions in 0..1, or returns RectangleF.Empty when
    /// outside has zero width or height. Outside (0,50,400,200) and inside (100,100,200,100) give
    /// (0.25, 0.25, 0.5, 0.5).
    /// </summary>
    RectangleF rectsToRatioRect(Rectangle outside, Rectangle inside)
    {
      if (0 == outside.Width || 0 == outside.Height) return RectangleF.Empty;
      //
      float outside_width = outside.Width;
      float outside_height = outside.Height;
      //
      float x = (inside.X - outside.X) / outside_width;
      float y = (inside.Y - outside.Y) / outside_height;
      float w = inside.Width / outside_width;
      float h = inside.Height / outside_height;
      //
      return new RectangleF(x, y, w, h);
    }
    #endregion
    #region " Validate & Get & Set Method "
    /// <summary>
    /// Checks the image, then the area, then the layers, and shows a message for only the first one
    /// missing; returns true when all three are present.
    /// </summary>
    internal bool ValidateConfiguration()
    {
      Image bg = this.pictureBox.BackgroundImage;
      List<string> layers = new List<string>(this.txtLayer.Lines);
      // Blank lines do not count as layers, so a text box holding only empty lines fails the layer
      // check.
      layers.RemoveAll(s => null == s || 0 == s.Length);
      //
      string msg = null;
      //
      if (null == bg) msg = Properties.Resources.ConfigurationNoImage;
      else if (RectangleF.Empty == this.ratioRectangle) msg = Properties.Resources.ConfigurationNoArea;
      else if (0 == layers.Count) msg = Properties.Resources.ConfigurationNoLayer;
      else return true;
      // Util.ShowMessage is given this control, the message resource selected above, an OK button
      // and the Asterisk icon.
      Util.ShowMessage(this, msg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
      return false;
    }
    /// <summary>
    /// Packs the current settings into a new ZeroArea, with the selection as left, top, right and
    /// bottom fractions of the image.
    /// </summary>
    internal ZeroArea GetArea()
    {
      List<string> layers = new List<string>(this.txtLayer.Lines);
      // Drops blank lines the same way ValidateConfiguration does, so the stored layers match what
      // was checked.
      layers.RemoveAll(s => null == s || 0 == s.Length);
      return new ZeroArea()
      {
        Border = (Color)this.cmbColors.SelectedItem,
        BorderWidth = this.numWidth1.Value,
        Selection = (Color)this.cmbSelection.SelectedItem,
        SelectionWidth = this.numWidth2.Value,
        SelectionRadius = (uint)this.numRadius.Value,
        Rows = (uint)this.numRows.Value,
        Columns = (uint)this.numColumns.Value,
        Layers = layers.ToArray(),
        Image = this.pictureBox.BackgroundImage,
        RatioL = this.ratioRectangle.X,
        RatioT = this.ratioRectangle.Y,
        RatioR = this.ratioRectangle.X + this.ratioRectangle.Width,
        RatioB = this.ratioRectangle.Y + this.ratioRectangle.Height
      };
    }
    /// <summary>
    /// Restores the settings from a ZeroArea, reversing GetArea's right-minus-left and
    /// bottom-minus-top conversion; null leaves every control unchanged.
    /// </summary>
    internal void SetArea(ZeroArea obj)
    {
      if (null == obj) return;
      //
      this.cmbColors.SelectedItem = obj.Border;
      // NumericUpDown throws ArgumentOutOfRangeException for values outside its Minimum and
      // Maximum, so the stored widths, radius, rows and columns must fit the designer ranges.
      this.numWidth1.Value = obj.BorderWidth;
      this.cmbSelection.SelectedItem = obj.Selection;
      this.numWidth2.Value = obj.SelectionWidth;
      this.numRadius.Value = obj.SelectionRadius;
      this.numRows.Value = obj.Rows;
      this.numColumns.Value = obj.Columns;
      this.txtLayer.Lines = obj.Layers;
      this.pictureBox.BackgroundImage = obj.Image;
      // The selection is set last, after the image, so the grid is drawn from the restored ratios
      // when the repaints queued by the control changes run.
      this.ratioRectangle = new RectangleF(obj.RatioL, obj.RatioT, obj.RatioR - obj.RatioL, obj.RatioB - obj.RatioT);
    }
    #endregion
    #region " RegionResize "
    /// <summary>
    /// Resizes the layout panel to fit the label with the most characters plus the measured width
    /// of the LightGoldenrodYellow color name.
    /// </summary>
    protected override void OnFontChanged(EventArgs e)
    {
      using (Graphics g = this.CreateGraphics())
      {
        // This local function uses the Graphics from the enclosing using block, so it is only
        // valid inside it.
        int calcWidth(string s, int padding = 0)
        {
          return (int)g.MeasureString(s, this.Font).Width + padding;
        }
        //
        // TableLayoutPanel Column[0] Width
        int col0 = 0;
        string widestString = string.Empty;
        foreach (Control target in this.tlp.Controls)
        {
          // Only labels count; the label with the most characters wins, which need not be the one
          // with the widest measured text.
          if (!(target is Label)) continue;
          //
          if (widestString.Length < (target.Text?.Length ?? 0)) widestString = target.Text;
        }
        col0 = calcWidth(widestString) + calcWidth(Color.LightGoldenrodYellow.Name);
        this.tlp.Width = col0;
      }
      base.OnFontChanged(e);
    }
    #endregion
    #region " Background Image Modify With Ratio "
    /// <summary>
    /// Mouse position where the current drag began, in picture box client coordinates; Point.Empty
    /// means no drag.
    /// </summary>
    Point dragStartLocation;
    /// <summary>
    /// Selection as fractions of the displayed image rectangle; RectangleF.Empty means no area has
    /// been chosen yet.
    /// </summary>
    RectangleF ratioRectangle;
    #endregion
    #region " Auto generated code "
    /// <summary>
    /// 필수 디자이너 변수입니다.
    /// </summary>
    private System.ComponentModel.IContainer components = null;
    /// <summary>
    /// 사용 중인 모든 리소스를 정리합니다.
    /// </summary>
    /// <param name="disposing">관리되는 리소스를 삭제해야 하면 true이고, 그렇지 않으면 false입니다.</param>
    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }
    private void initializeComponent()
    {
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ControlArea));
      this.tlp = new System.Windows.Forms.TableLayoutPanel();
      this.lblRows = new System.Windows.Forms.Label();
      this.lblColumns = new System.Windows.Forms.Label();
      this.lblLayers = new System.Windows.Forms.Label();
      this.numRows = new System.Windows.Forms.NumericUpDown();
      this.numColumns = new System.Windows.Forms.NumericUpDown();
      this.txtLayer = new System.Windows.Forms.TextBox();
      this.lblColors = new System.Windows.Forms.Label();
      this.cmbColors = new System.Windows.Forms.ComboBox();
      this.lblSelection = new System.Windows.Forms.Label();
      this.cmbSelection = new System.Windows.Forms.ComboBox();
      this.btnImage = new System.Windows.Forms.Button();
      this.lblImage = new System.Windows.Forms.Label();
      this.numWidth2 = new System.Windows.Forms.NumericUpDown();
      this.numRadius = new System.Windows.Forms.NumericUpDown();
      this.lblWidth1 = new System.Windows.Forms.Label();
      this.lblWidth2 = new System.Windows.Forms.Label();
      this.lblRadius = new System.Windows.Forms.Label();
      this.numWidth1 = new System.Windows.Forms.NumericUpDown();
      this.pictureBox = new System.Windows.Forms.PictureBox();
      // Layout and initialization stay suspended while the properties below are set, and resume at
      // the end of this method.
      this.tlp.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.numRows)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.numColumns)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.numWidth2)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.numRadius)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.numWidth1)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.pictureBox)).BeginInit();
      this.SuspendLayout();
      // 
      // tlp
      // 
      this.tlp.BackColor = System.Drawing.Color.Transparent;
      resources.ApplyResources(this.tlp, "tlp");
      this.tlp.Controls.Add(this.lblRows, 0, 6);
      this.tlp.Controls.Add(this.lblColumns, 0, 7);
      this.tlp.Controls.Add(this.lblLayers, 0, 8);
      this.tlp.Controls.Add(this.numRows, 1, 6);
      this.tlp.Controls.Add(this.numColumns, 1, 7);
      this.tlp.Controls.Add(this.txtLayer, 1, 8);
      this.tlp.Controls.Add(this.lblColors, 0, 1);
      this.tlp.Controls.Add(this.cmbColors, 1, 1);
      this.tlp.Controls.Add(this.lblSelection, 0, 3);
      this.tlp.Controls.Add(this.cmbSelection, 1, 3);
      this.tlp.Controls.Add(this.btnImage, 1, 0);
      this.tlp.Controls.Add(this.lblImage, 0, 0);
      this.tlp.Controls.Add(this.numWidth2, 1, 4);
      this.tlp.Controls.Add(this.numRadius, 1, 5);
      this.tlp.Controls.Add(this.lblWidth1, 0, 2);
      this.tlp.Controls.Add(this.lblWidth2, 0, 4);
      this.tlp.Controls.Add(this.lblRadius, 0, 5);
      this.tlp.Controls.Add(this.numWidth1, 1, 2);
      this.tlp.Name = "tlp";
      // 
      // lblRows
      // 
      resources.ApplyResources(this.lblRows, "lblRows");
      this.lblRows.Name = "lblRows";
      // 
      // lblColumns
      // 
      resources.ApplyResources(this.lblColumns, "lblColumns");
      this.lblColumns.Name = "lblColumns";
      // 
      // lblLayers
      // 
      resources.ApplyResources(this.lblLayers, "lblLayers");
      this.lblLayers.Name = "lblLayers";
      // 
      // numRows
      // 
      resources.ApplyResources(this.numRows, "numRows");
      // Rows and columns start at a minimum of 2, which the paint step division depends on.
      this.numRows.Minimum = new decimal(new int[] {
            2,
            0,
            0,
            0});
      this.numRows.Name = "numRows";
      this.numRows.Value = new decimal(new int[] {
            2,
            0,
            0,
            0});
      // 
      // numColumns
      // 
      resources.ApplyResources(this.numColumns, "numColumns");
      this.numColumns.Minimum = new decimal(new int[] {
            2,
            0,
            0,
            0});
      this.numColumns.Name = "numColumns";
      this.numColumns.Value = new decimal(new int[] {
            2,
            0,
            0,
            0});
      // 
      // txtLayer
      // 
      resources.ApplyResources(this.txtLayer, "txtLayer");
      this.txtLayer.Name = "txtLayer";
      // 
      // lblColors
      // 
      resources.ApplyResources(this.lblColors, "lblColors");
      this.lblColors.Name = "lblColors";
      // 
      // cmbColors
      // 
      resources.ApplyResources(this.cmbColors, "cmbColors");
      // Owner drawing turns on the DrawItem handler attached in initializeColorComboBox;
      // DropDownList allows choosing only from the list.
      this.cmbColors.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
      this.cmbColors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.cmbColors.FormattingEnabled = true;
      this.cmbColors.Name = "cmbColors";
      // 
      // lblSelection
      // 
      resources.ApplyResources(this.lblSelection, "lblSelection");
      this.lblSelection.Name = "lblSelection";
      // 
      // cmbSelection
      // 
      resources.ApplyResources(this.cmbSelection, "cmbSelection");
      this.cmbSelection.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
      this.cmbSelection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.cmbSelection.FormattingEnabled = true;
      this.cmbSelection.Name = "cmbSelection";
      // 
      // btnImage
      // 
      resources.ApplyResources(this.btnImage, "btnImage");
      this.btnImage.Image = global::CYDEVIK.Properties.Resources.openHS;
      this.btnImage.Name = "btnImage";
      this.btnImage.UseVisualStyleBackColor = true;
      // 
      // lblImage
      // 
      resources.ApplyResources(this.lblImage, "lblImage");
      this.lblImage.Name = "lblImage";
      // 
      // numWidth2
      // 
      resources.ApplyResources(this.numWidth2, "numWidth2");
      this.numWidth2.DecimalPlaces = 1;
      // Scale 1 in the decimal flags makes this 0.1, matching DecimalPlaces 1, so the circle line
      // width moves in tenths.
      this.numWidth2.Increment = new decimal(new int[] {
            1,
            0,
            0,
            65536});
      this.numWidth2.Maximum = new decimal(new int[] {
            10,
            0,
            0,
            0});
      this.numWidth2.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
      this.numWidth2.Name = "numWidth2";
      this.numWidth2.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
      // 
      // numRadius
      // 
      resources.ApplyResources(this.numRadius, "numRadius");
      this.numRadius.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
      this.numRadius.Name = "numRadius";
      this.numRadius.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
      // 
      // lblWidth1
      // 
      resources.ApplyResources(this.lblWidth1, "lblWidth1");
      this.lblWidth1.Name = "lblWidth1";
      // 
      // lblWidth2
      // 
      resources.ApplyResources(this.lblWidth2, "lblWidth2");
      this.lblWidth2.Name = "lblWidth2";
      // 
      // lblRadius
      // 
      resources.ApplyResources(this.lblRadius, "lblRadius");
      this.lblRadius.Name = "lblRadius";
      // 
      // numWidth1
      // 
      resources.ApplyResources(this.numWidth1, "numWidth1");
      // Line width ranges from 1 to 10 in whole steps, since no DecimalPlaces are set here.
      this.numWidth1.Maximum = new decimal(new int[] {
            10,
            0,
            0,
            0});
      this.numWidth1.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
      this.numWidth1.Name = "numWidth1";
      this.numWidth1.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
      // 
      // pictureBox
      // 
      this.pictureBox.BackColor = System.Drawing.SystemColors.Window;
      resources.ApplyResources(this.pictureBox, "pictureBox");
      this.pictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      this.pictureBox.Name = "pictureBox";
      this.pictureBox.TabStop = false;
      // 
      // ControlArea
      // 
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
      resources.ApplyResources(this, "$this");
      this.Controls.Add(this.pictureBox);
      this.Controls.Add(this.tlp);
      this.Name = "ControlArea";
      this.tlp.ResumeLayout(false);
      this.tlp.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)(this.numRows)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.numColumns)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.numWidth2)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.numRadius)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.numWidth1)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.pictureBox)).EndInit();
      this.ResumeLayout(false);
    }
    private System.Windows.Forms.TableLayoutPanel tlp;
    private System.Windows.Forms.Label lblRows;
    private System.Windows.Forms.Label lblColumns;
    private System.Windows.Forms.Label lblLayers;
    private System.Windows.Forms.NumericUpDown numRows;
    private System.Windows.Forms.NumericUpDown numColumns;
    private System.Windows.Forms.Button btnImage;
    private System.Windows.Forms.TextBox txtLayer;
    private System.Windows.Forms.PictureBox pictureBox;
    private System.Windows.Forms.Label lblColors;
    private System.Windows.Forms.ComboBox cmbColors;
    private System.Windows.Forms.Label lblSelection;
    private System.Windows.Forms.ComboBox cmbSelection;
    private System.Windows.Forms.Label lblImage;
    private System.Windows.Forms.NumericUpDown numWidth1;
    private System.Windows.Forms.NumericUpDown numWidth2;
    private System.Windows.Forms.NumericUpDown numRadius;
    private System.Windows.Forms.Label lblWidth1;
    private System.Windows.Forms.Label lblWidth2;
    private System.Windows.Forms.Label lblRadius;
    #endregion
  }
}
