/*
 * A user control that lays a two-dimensional value map over a background image, drawing it as a
 * colored chart plus a grid and a circle on the selected grid point. SetArea supplies the image,
 * grid size, layers and edge ratios, and SetMap supplies the values. calcAutoScale may then reset
 * the color scale range, and createChart rebuilds a cached chart bitmap sized to the area's
 * on-screen rectangle. The picture box's Paint handler draws that cache, the grid and the
 * selection circle. Painting and mouse hit-testing share the same geometry from
 * getImageResizedRectangle and getAreaRectangle, and the copy and save commands rebuild the
 * picture at the image's own resolution.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

using Chart;

namespace CYDEVIK
{
	public class ControlMap : UserControl
	{
		/// <summary>
		/// Grid description for the current image. It stays null until SetArea; while it is null,
		/// getAreaRectangle returns null and the cell methods return early.
		/// </summary>
		private ZeroArea area = null;

		/// <summary>
		/// Cached chart bitmap sized to the on-screen area rectangle. createChart disposes and
		/// replaces it, and it is null when there is no map, no rectangle or an unknown map type.
		/// </summary>
		private Image _chart = null;

		/// <summary>
		/// Values indexed [row, column]. Null cells are skipped by auto scaling.
		/// </summary>
		private Double?[,] _map = null;

		/// <summary>
		/// The Paint handler draws the selection circle only while this is false.
		/// </summary>
		private bool _deleteSelection = false;
		
		public event EventHandler SelectionChanged;

		public event EventHandler<MaximizeEventArgs> Maximize;

		/// <summary>
		/// Zero-based row of the selected grid point. It changes only through SetCurrentCell,
		/// IncrementCell, ResetCell and SetArea.
		/// </summary>
		public uint CurrentRow { get; private set; }

		public uint CurrentCol { get; private set; }

		/// <summary>
		/// One-based trace number, so the first combo entry gives 1.
		/// </summary>
		public uint CurrentTrace => (uint)(cmbTrace.SelectedIndex + 1);

		public int CurrentMapType => cmbMapType.SelectedIndex;

		public string CurrentLayer => listBox1.SelectedItem as string;

		public IChartScale ChartScale => this.colorScale1;

		/// <summary>
		/// Empty when there is no background image, no area or a zero-sized client area.
		/// </summary>
		public Size ChartSize => getAreaRectangle()?.Size ?? Size.Empty;

		public bool IsEdittingScale => colorScale1.IsEdittingScale;


		#region 生成
		public
		ControlMap()
		{
			this.InitializeComponent();

			// DesignMode is not yet set in a constructor; the usage mode is.
			if (LicenseManager.UsageMode == LicenseUsageMode.Designtime)
			{
				return;
			}

			// Each init method attaches handlers. Most set their initial control values before
			// subscribing, so construction does not trigger chart rebuilds.
			this.initCheck();
			this.initPB();

			this.initScale();

			this.initNum();
			this.initCombo();

			this.initList();

			this.initButton();

			this.initContextMenuStrip();

			this.Refresh();
		}
		#endregion


		private IContainer components = null;

		/// <summary>
		/// Resizes child controls to fit their text in the new font, measured with this control's
		/// Graphics. It walks nested FlowLayoutPanel and TableLayoutPanel children recursively and
		/// leaves other controls alone.
		/// </summary>
		protected override void OnFontChanged(global::System.EventArgs e)
		{
			Font font = base.Font;

			using (Graphics g = base.CreateGraphics())
			{
				SizeF measureString(string s)
				{
					return g.MeasureString(s, font);
				}

				float measureWidth(string s)
				{
					return measureString(s).Width;
				}

				int measureIntWidth(string s)
				{
					return (int)measureWidth(s);
				}

				int calcWidth(string s, int padding = 0)
				{
					return measureIntWidth(s) + padding;
				}

				void adjustWidth(Control.ControlCollection ctrls)
				{
					foreach (Control control in ctrls)
					{
						ColorScale colorScale = control as ColorScale;

						if (colorScale != null)
						{
							// The widest expected tick label plus the color bar width.
							colorScale.Width = calcWidth("-999.99", colorScale.BarWidth);

							continue;

						}

						ComboBox comboBox = control as ComboBox;

						if (comboBox != null)
						{
							if (comboBox.DrawMode != DrawMode.Normal)
							{
								// Owner-drawn color combos get the width of a long color name plus
								// 40 pixels for the swatch and drop-down arrow.
								comboBox.Width = calcWidth(Color.LightGoldenrodYellow.Name, 40);
							}
							else
							{

								// Keeps the longest item text. Null items, or items whose ToString
								// is null, count as length 0.
								string text = string.Empty;

								foreach (object obj in comboBox.Items)
								{
									int length = text.Length;

									int? num = ((obj != null) ? obj.ToString()?.Length : null);

									if (length < num.GetValueOrDefault())
									{
										text = obj.ToString();
									}
								}

								comboBox.Width = calcWidth(text, 20);
							}
							
							continue;

						}

						NumericUpDown numericUpDown = control as NumericUpDown;

						if (numericUpDown != null)
						{
							// The leading '-' is copied as a literal to reserve room for a sign.
							// With DecimalPlaces 1 the pattern becomes "-0.0", so a Maximum of 1
							// formats as "-1.0". With 0 decimals "-0.#" stays, and 10 formats as
							// "-10".
							string pattern = "-0.#";

							if (0 < numericUpDown.DecimalPlaces)
							{
								string zeros = string.Empty;

								for (int i = 0; i < numericUpDown.DecimalPlaces; i++)
								{
									zeros += "0";
								}

								pattern = pattern.Replace("#", zeros);
							}

							// The sample comes from whichever bound has the larger magnitude.
							string sample = (Math.Abs(numericUpDown.Minimum) < Math.Abs(numericUpDown.Maximum)) ? numericUpDown.Maximum.ToString(pattern) : numericUpDown.Minimum.ToString(pattern);
							
							numericUpDown.Width = calcWidth(sample, 20);

							continue;

						}

						// Only layout panels are recursed into; children of any other container
						// keep their widths.
						if (!(control is FlowLayoutPanel) && !(control is TableLayoutPanel))
						{
							continue;
						}

						adjustWidth(control.Controls);
					}
				}

				adjustWidth(base.Controls);
			}

			base.OnFontChanged(e);
		}


		//////////////////////////////////////////////////////////////////////
		/// コントロールメソッド
		//////////////////////////////////////////////////////////////////////
		#region コントロールメソッド
		public
		void SetScale(decimal rlev)
		{
			// The scale spans 100 units ending at rlev. For example, rlev -20 gives -120 to -20.
			this.colorScale1.Minimum = (double)rlev - 100;
			this.colorScale1.Maximum = (double)rlev;
		}
		#endregion


		//////////////////////////////////////////////////////////////////////
		/// カレントメソッド
		//////////////////////////////////////////////////////////////////////
		#region カレントメソッド
		public
		void ResetCell()
		{
			// Raises SelectionChanged even when the selection is already at (0,0).
			this.CurrentRow = this.CurrentCol = 0;

			this.OnSelectionChanged(EventArgs.Empty);
		}

		public
		void SetCurrentCell(uint row, uint col)
		{
			// With no area the call is silently ignored. Indices past the grid throw, and the
			// mouse handlers rely on the grid bounds to stay in range.
			if (this.area == null)
			{
				return;
			}

			uint rows = this.area.Rows;

			uint cols = this.area.Columns;

			if (rows <= row)
			{
				throw new ArgumentOutOfRangeException("row");
			}

			if (cols <= col)
			{
				throw new ArgumentOutOfRangeException("col");
			}

			this.CurrentRow = row;
			this.CurrentCol = col;

			this.OnSelectionChanged(EventArgs.Empty);
		}

		/// <summary>
		/// Steps the selection in a serpentine order: even rows run left to right, odd rows right
		/// to left, and each row end moves down one row. With 3 columns, (0,2) goes to (1,2), then
		/// (1,1), (1,0), (2,0). It returns true only when the selection is already on the last
		/// point of the last row, leaving it unchanged.
		/// </summary>
		public
		bool IncrementCell()
		{
			bool result = false;

			if (this.area == null)
			{
				return result;
			}

			try
			{
				bool leftward = (this.CurrentRow % 2 == 1);

				if (leftward)
				{
					if (this.CurrentCol == 0)
					{
						if (this.CurrentRow < this.area.Rows - 1)
						{
							++this.CurrentRow;
						}
						else
						{
							result = true;
						}
					}
					else
					{
						--this.CurrentCol;
					}
				}
				else
				{
					if (this.CurrentCol == this.area.Columns - 1)
					{
						if (this.CurrentRow < this.area.Rows - 1)
						{
							++this.CurrentRow;
						}
						else
						{
							result = true;
						}
					}
					else
					{
						++this.CurrentCol;
					}
				}

				return result;
			}
			finally
			{
				// SelectionChanged is raised on every call, including the final one that returns
				// true.
				this.OnSelectionChanged(EventArgs.Empty);
			}
		}
		#endregion


		#region データ更新メソッド;共用
		public
		void SetMap(Double?[,] map)
		{
			// Auto scaling must run before the chart is built so the new chart uses the new range.
			// A null map leaves the chart empty.
			this._map = map;

			this.calcAutoScale();

			this.createChart();
		}

		public
		void RefreshMap()
		{
			// Repaints from the cached chart only, so it is enough for grid and selection changes
			// but not for anything baked into the chart bitmap.
			this.pictureBox1.Refresh();
		}
		#endregion


		#region 設定メソッド
		/// <summary>
		/// Resets the selection to (0,0) without raising SelectionChanged itself; rebinding the
		/// list box may raise it through its handler. This method does not call createChart.
		/// </summary>
		internal
		void SetArea(ZeroArea p)
		{
			this.CurrentRow = this.CurrentCol = 0;

			this.area = p;

			this.pictureBox1.BackgroundImage = p?.Image;

			// Binding the layers selects an item, and index 0 is forced when layers exist.
			this.listBox1.DataSource = p?.Layers;

			if(p?.Layers != null)
			{
				if (0 < p.Layers.Length)
				{
					this.listBox1.SelectedIndex = 0;
				}
			}
			
			// The value must equal an entry of the bound color list to be selected; Black is used
			// when there is no area.
			this.cmbBorder.SelectedItem = p?.Border ?? Color.Black;

			this.cmbSelection.SelectedItem = p?.Selection ?? Color.Black;

			// The copy and save menu is offered only when there is an image to compose onto.
			this.pictureBox1.ContextMenuStrip = (p?.Image == null) ? null : this.contextMenuStrip1;

			// With no area, each numeric box falls back to its own Minimum.
			this.numWidth1.Value = p?.BorderWidth ?? this.numWidth1.Minimum;
			this.numWidth2.Value = p?.SelectionWidth ?? this.numWidth2.Minimum;
			this.numRadius.Value = p?.SelectionRadius ?? this.numRadius.Minimum;
		}
		#endregion


		#region 画面サイズ変更メソッド
		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);

			// The chart bitmap is sized to the on-screen rectangle, so any size change rebuilds
			// it.
			this.createChart();
		}

		protected override void OnSizeChanged(EventArgs e)
		{
			base.OnSizeChanged(e);

			this.createChart();
		}
		#endregion


		#region 自社イベント発生メソッド
		protected virtual void OnSelectionChanged(EventArgs e)
		{
			this.SelectionChanged?.Invoke(this, e);
		}

		protected virtual void OnMaximize(MaximizeEventArgs e)
		{
			this.Maximize?.Invoke(this, e);
		}
		#endregion


		#region ローカルメソッド
		/// <summary>
		/// Runs only while chkAuto is checked and a map is set. It scans every non-null cell for
		/// the extremes and rounds them outward to whole numbers. For example, -87.3 and -21.6 give
		/// -88 and -21. A map with no values leaves the scale unchanged.
		/// </summary>
		private
		void calcAutoScale()
		{
			if (!this.chkAuto.Checked)
			{
				return;
			}

			if (this._map == null)
			{
				return;
			}

			Double? lo, hi;

			lo = hi = null;

			int r, c;

			r = this._map.GetLength(0);
			c = this._map.GetLength(1);

			for (int i = 0; i < r; ++i)
			{
				for (int j = 0; j < c; ++j)
				{
					Double? v = this._map[i, j];

					if (v.HasValue)
					{
						if (lo == null || lo > v)
						{
							lo = v;
						}

						if (hi == null || hi < v)
						{
							hi = v;
						}
					}
				}
			}

			if (lo == null || hi == null)
			{
				return;
			}

			double min, max;

			min = lo.Value;
			max = hi.Value;

			min = Math.Floor(min);
			max = Math.Ceiling(max);

			this.colorScale1.Minimum = min;
			this.colorScale1.Maximum = max;
		}

		private
		void createChart()
		{
			// The rectangle is taken first and the old chart released before any rebuild attempt,
			// so a failure leaves no stale image.
			Rectangle? rect = this.getAreaRectangle();
			// The earlier chart is released before it is replaced.
			this._chart?.Dispose();
			this._chart = null;

			try
			{
				if (rect == null || this._map == null)
				{
					this._chart = null;
				}
				else
				{
					// Index 1 is the block chart and index 0 the contour chart; any other index
					// leaves the chart null.
					if (this.CurrentMapType == 1)
					{
						this._chart = Chart2D.CreateBlock<double>(this.ChartScale, rect.Value.Width, rect.Value.Height, this._map);
					}
					else if (this.CurrentMapType == 0)
					{
						this._chart = Chart2D.CreateContour<double>(this.ChartScale, rect.Value.Width, rect.Value.Height, this._map);

						// 等高線を描く場合は色を透明にしておく
						(this._chart as Bitmap).MakeTransparent(Color.Empty);
					}
				}
			}
			catch (Exception ex)
			{
				// A failed build is reported in a message box and the chart stays null.
				Util.ShowMessage(this, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}

			// Repaints in every case so the grid still shows when the chart is null.
			this.RefreshMap();
		}

		private
		void initCheck()
		{
			// Toggling auto scale recomputes the range at once.
			this.chkAuto.CheckedChanged += (sender, e) =>
			{
				this.calcAutoScale();
			};

			this.chkLinkage.CheckedChanged += (sender, e) =>
			{
				// While linked, the border and selection boxes are disabled and follow the map
				// transparency.
				this.numBorder.Enabled = this.numSelection.Enabled = !this.chkLinkage.Checked;

				if (this.chkLinkage.Checked == false)
				{
					return;
				}

				this.numBorder.Value = this.numSelection.Value = this.numTransparency.Value;
				
				this.RefreshMap();
			};
		}

		private
		void initList()
		{
			this.listBox1.SelectedIndexChanged += (sender, e) =>
			{
				this.OnSelectionChanged(EventArgs.Empty);
			};
		}

		/// <summary>
		/// Fills the combo with no + 1 entries and selects the first. For example, no = 3 gives
		/// Trace1 through Trace4, and no ≤ 0 gives only Trace1.
		/// </summary>
		public
		void InitTraceCombo(int no)
		{
			this.cmbTrace.Items.Clear();

			this.cmbTrace.Items.Add("Trace1");

			for (int i = 2; i <= no + 1; ++i)
			{
				this.cmbTrace.Items.Add("Trace" + i);
			}

			this.cmbTrace.SelectedIndex = 0;
		}

		private
		void initCombo()
		{
			// Each combo's index is set before its handler is attached, so construction builds no
			// chart here.
			this.cmbMapType.SelectedIndex = 0;
			this.cmbMapType.SelectedIndexChanged += (sender, e) =>
			{
				// The completion combo is shown only for map type indices above 1.
				this.cmbCompletion.Visible = (1 < this.cmbMapType.SelectedIndex);

				this.createChart();
			};

			this.cmbTrace.SelectedIndex = 0;
			this.cmbTrace.SelectedIndexChanged += (sender, e) =>
			{
				this.OnSelectionChanged(EventArgs.Empty);
			};

			this.cmbCompletion.SelectedIndex = 0;
			this.cmbCompletion.SelectedIndexChanged += (sender, e) =>
			{
				this.createChart();
			};


			// Both color combos share one item list query and one drawing routine.
			ComboBox[] cmbs = new []
				{
					this.cmbBorder,
					this.cmbSelection,
				};

			for (int i = 0; i < cmbs.Length; ++i)
			{
				ComboBox cmb = cmbs[i];

				// Lists every public static Color property except Transparent, ordered by hue,
				// then saturation, then brightness. The query runs once per combo, so each combo
				// gets its own array.
				cmb.DataSource = typeof(Color).GetProperties(BindingFlags.Static | BindingFlags.Public | BindingFlags.GetProperty)
							.Where(propInfo => (propInfo.PropertyType == typeof(Color) && !Color.Transparent.Equals(propInfo.GetValue(null))))
							.Select(propInfo => new { propInfo, color = (Color)propInfo.GetValue(null) })
							.OrderBy(a => a.color.GetHue())
							.ThenBy(a => a.color.GetSaturation())
							.ThenBy(a => a.color.GetBrightness())
							.Select(a => a.color)
							.ToArray();

				// Draws a 10-pixel swatch inset 3 pixels from the item edge, with the color name
				// starting 13 pixels in.
				cmb.DrawItem += (sender, e) =>
				{
					Color color = (Color)cmb.Items[e.Index];

					e.DrawBackground();
					using (var swatch = new SolidBrush(color)) e.Graphics.FillRectangle(swatch, e.Bounds.X + 3, e.Bounds.Y + 3, 10, e.Bounds.Height - 6);
					using (var text = new SolidBrush(e.ForeColor)) e.Graphics.DrawString(color.Name, e.Font, text, e.Bounds.X + 13, e.Bounds.Y);
					e.DrawFocusRectangle();
				};

				// Grid and selection colors are applied in Paint, so a repaint is enough.
				cmb.SelectedValueChanged += (sender, e) =>
				{
					this.RefreshMap();
				};
			}
		}

		private
		void initNum()
		{
			// The box is synced from the scale before its handler exists.
			this.numColors.Value = this.colorScale1.ColorCount;
			this.numColors.ValueChanged += (sender, e) =>
			{
				// Color count changes the chart bitmap, so it is rebuilt.
				this.colorScale1.ColorCount = (UInt16)this.numColors.Value;

				this.createChart();
			};

			this.numTicks.Value = this.colorScale1.TickCount;
			this.numTicks.ValueChanged += (sender, e) =>
			{
				this.colorScale1.TickCount = (UInt16)this.numTicks.Value;
			};

			// While linkage is on, the map transparency is copied into the border and selection
			// boxes.
			this.numTransparency.ValueChanged += (sender, e) =>
			{
				if (this.chkLinkage.Checked)
				{
					this.numBorder.Value = this.numSelection.Value = this.numTransparency.Value;
				}

				// Maps 0 to 1 onto an alpha byte, truncating; 0.5 gives 127.
				this.colorScale1.Alpha = (byte)(255 * this.numTransparency.Value);

				this.createChart();
			};

			this.numBorder.ValueChanged += (sender, e) =>
			{
				// While linked, these boxes change only from the transparency handler, which
				// already rebuilds the chart.
				if (this.chkLinkage.Checked == false)
				{
					this.createChart();
				}
			};

			this.numSelection.ValueChanged += (sender, e) =>
			{
				if (this.chkLinkage.Checked == false)
				{
					this.createChart();
				}
			};

			this.numWidth1.ValueChanged += (sender, e) =>
			{
				this.createChart();
			};

			this.numWidth2.ValueChanged += (sender, e) =>
			{
				this.createChart();
			};

			this.numRadius.ValueChanged += (sender, e) =>
			{
				this.createChart();
			};
		}

		private
		void initScale()
		{
			this.colorScale1.ValueChanged += (sender, e) =>
			{
				this.createChart();

				this.Refresh();
			};
		}

		private
		void initPB()
		{
			// Grid points are spaced (w - 1) / (cols - 1) apart. For example, w = 101 with 5
			// columns gives 25, so the columns fall at x, x + 25, up to x + 100.
			this.pictureBox1.Paint += (sender, e) =>
			{
				Rectangle? rect = this.getAreaRectangle();

				if (rect != null)
				{
					Rectangle screenRect = rect.Value;

					uint rows = this.area.Rows;
					uint cols = this.area.Columns;

					int x = screenRect.X;
					int y = screenRect.Y;
					int w = screenRect.Width;
					int h = screenRect.Height;

					double dx = (w - 1) / (double)(cols - 1L);
					double dy = (h - 1) / (double)(rows - 1L);

					Func<uint, int> _x = delegate (uint i)
					{
						return x + (int)(dx * i);
					};

					Func<uint, int> _y = delegate (uint i)
					{
						return y + (int)(dy * i);
					};

					if (this._chart != null)
					{
						// The contour chart gets its alpha here through the color matrix scaling
						// the alpha channel by the transparency value. The block chart is drawn as
						// it is.
						if (this.cmbMapType.SelectedIndex == 0)
						{
							using (var imgAttr = new ImageAttributes())
							{
								var matrix = new ColorMatrix();

								matrix.Matrix00 = 1.0f;
								matrix.Matrix11 = 1.0f;
								matrix.Matrix22 = 1.0f;
								matrix.Matrix33 = (float)this.numTransparency.Value;
								matrix.Matrix44 = 1.0f;

								imgAttr.SetColorMatrix(matrix);

								e.Graphics.DrawImage(this._chart, screenRect, 0, 0, this._chart.Width, this._chart.Height, GraphicsUnit.Pixel, imgAttr);
							}
						}
						else
						{
							e.Graphics.DrawImage(this._chart, screenRect);
						}
					}

					// Grid lines take their alpha from the border box times 255 and their width
					// from numWidth1.
					using (Pen pen = new Pen(Color.FromArgb((int)(255 * this.numBorder.Value), (Color)this.cmbBorder.SelectedItem), (float)this.numWidth1.Value))
					{
						for (uint i = 0; i < rows; ++i)
						{
							int ay = _y(i);

							e.Graphics.DrawLine(pen, x, ay, x + w, ay);
						}

						for (uint j = 0; j < cols; ++j)
						{
							int ax = _x(j);

							e.Graphics.DrawLine(pen, ax, y, ax, y + h);
						}
					}

					if (this._deleteSelection == false)
					{
						// The circle is centered on the selected grid point with radius numRadius
						// and is drawn antialiased.
						using (Pen pen = new Pen(Color.FromArgb((int)(255 * this.numSelection.Value), (Color)this.cmbSelection.SelectedItem), (float)this.numWidth2.Value))
						{
							int ax = _x(this.CurrentCol);
							int ay = _y(this.CurrentRow);

							int rx = (int)this.numRadius.Value;

							e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;

							e.Graphics.DrawEllipse(pen, ax - rx, ay - rx, rx * 2, rx * 2);
						}
					}
				}

				base.OnPaint(e);
			};

			// On a left click inside the area, the nearest grid point is selected. Adding half a
			// step before truncating rounds to the nearest point. For example, h = 101 with 5 rows
			// gives a step of 25: y = 60 becomes 72.5, scaled to 2.9, so row 2; y = 63 becomes
			// 75.5, scaled to 3.02, so row 3.
			this.pictureBox1.MouseDown += (sender, e) =>
			{
				if (e.Button != MouseButtons.Left)
				{
					return;
				}

				Rectangle? rect = this.getAreaRectangle();

				if (rect == null || !rect.Value.Contains(e.Location))
				{
					return;
				}

				Rectangle screenRect = rect.Value;

				double x = (double)e.X - screenRect.X;
				double y = (double)e.Y - screenRect.Y;

				int w = screenRect.Width;
				int h = screenRect.Height;

				// A zero-sized area would divide by zero below.
				if (w == 0 || h == 0)
				{
					return;
				}

				double dy = (h - 1) / (double)(this.area.Rows - 1L);
				double dx = (w - 1) / (double)(this.area.Columns - 1L);

				x += dx * 0.5;
				y += dy * 0.5;

				ushort row = (ushort)(y / (h - 1) * (this.area.Rows - 1L));
				ushort col = (ushort)(x / (w - 1) * (this.area.Columns - 1L));

				this.SetCurrentCell(row, col);
			};

			// Repeats the MouseDown mapping so that dragging with the left button keeps the
			// selection under the pointer.
			this.pictureBox1.MouseMove += (sender, e) =>
			{
				if (e.Button != MouseButtons.Left)
				{
					return;
				}

				Rectangle? rect = this.getAreaRectangle();

				if (rect == null || !rect.Value.Contains(e.Location))
				{
					return;
				}

				Rectangle screenRect = rect.Value;

				double x = (double)e.X - screenRect.X;
				double y = (double)e.Y - screenRect.Y;

				int w = screenRect.Width;
				int h = screenRect.Height;

				if (w == 0 || h == 0)
				{
					return;
				}

				double dy = (h - 1) / (double)(this.area.Rows - 1L);
				double dx = (w - 1) / (double)(this.area.Columns - 1L);

				x += dx * 0.5;
				y += dy * 0.5;

				ushort row = (ushort)(y / (h - 1) * (this.area.Rows - 1L));
				ushort col = (ushort)(x / (w - 1) * (this.area.Columns - 1L));

				this.SetCurrentCell(row, col);
			};
		}

		private
		void initButton()
		{
			// Toggles a panel and shows image 1 on the button while it is open and image 0 while
			// it is closed.
			Action<Button, TableLayoutPanel> change = delegate (Button btn, TableLayoutPanel tlp)
			{
				tlp.Visible = !tlp.Visible;

				btn.ImageIndex = (tlp.Visible) ? 1 : 0;
			};

			this.btnGrid.Click += (sender, e) =>
			{
				change(this.btnGrid, this.tlpGridInner);
			};

			this.btnScale.Click += (sender, e) =>
			{
				change(this.btnScale, this.tlpScaleInner);
			};

			this.btnMaptype.Click += (sender, e) =>
			{
				change(this.btnMaptype, this.tlpMaptypeInner);	
			};

			this.btnTransparency.Click += (sender, e) =>
			{
				change(this.btnTransparency, this.tlpTransparencyInner);
			};
		}

		private
		void initContextMenuStrip()
		{
			// Which image is copied depends on whether the menu opened over the picture box or the
			// color scale.
			this.tsmCopyToClipboad.Click += (sender, e) =>
			{
				// Not disposed: Mono's clipboard reads the image only when another program pastes.
				Image img = this.getControlImage(this.contextMenuStrip1.SourceControl);
				if (img != null)
				{
					Clipboard.SetImage(img);
				}
			};

			this.tsmSaveAsImage.Click += (sender, e) =>
			{
				// The saved image is disposed after saving.
				using (Image img = this.getControlImage(this.contextMenuStrip1.SourceControl))
				{
					if (img != null)
					{
						Util.SaveImage(this, img);
					}
				}
			};
		}

		/// <summary>
		/// For the picture box this is a composed image at the background image's own resolution;
		/// for the color scale it is a snapshot of the control. Any other control gives null, and
		/// the caller owns any image returned.
		/// </summary>
		private
		Image getControlImage(Control target)
		{
			if (target == this.pictureBox1)
			{
				return this.createImageForCopy();
			}
			else if (target == this.colorScale1)
			{
				var img = new Bitmap(target.Width, target.Height);

				target.DrawToBitmap(img, new Rectangle(Point.Empty, target.Size));

				return img;
			}

			return null;
		}

		/// <summary>
		/// Snapshots any control at its current size into a new bitmap that the caller owns.
		/// </summary>
		private
		Image getControlImage2(Control target)
		{
			Image img = null;

			Size size = target.Size;

			img = new Bitmap(size.Width, size.Height);

			target.DrawToBitmap(img as Bitmap, new Rectangle(Point.Empty, size));

			return img;
		}

		/// <summary>
		/// Fits the background image into the client area, keeping its aspect ratio and centering
		/// it. For example, a 400x300 image in 200x200 gives a ratio of 0.5 and the rectangle (0,
		/// 25, 200, 150). It returns null when the image or the client area has no size.
		/// </summary>
		private
		Rectangle? getImageResizedRectangle()
		{
			Size screenSize = this.pictureBox1.ClientSize;
			Size imageSize = this.pictureBox1.BackgroundImage?.Size ?? Size.Empty;

			int w1 = imageSize.Width;
			int h1 = imageSize.Height;
			int w2 = screenSize.Width;
			int h2 = screenSize.Height;

			if (w1 <= 0 || h1 <= 0 || w2 <= 0 || h2 <= 0)
			{
				return null;
			}

			double ratio = Math.Min((double)w2 / w1, (double)h2 / h1);

			int width = (int)(ratio * w1);
			int height = (int)(ratio * h1);
			int x = (w2 - width) / 2;
			int y = (h2 - height) / 2;

			return new Rectangle(x, y, width, height);
		}

		private
		bool isInsideImage(Point point)
		{
			// False whenever there is no fitted image rectangle.
			Rectangle? rect = this.getImageResizedRectangle();

			if(rect == null)
			{
				return false;
			}

			return rect.Value.Contains(point);
		}

		/// <summary>
		/// Maps the area's fractional edges onto the fitted image. For example, with the fitted
		/// image at (0, 25, 200, 150) and ratios L 0.1, R 0.9, T 0.2, B 0.8, the result runs from x
		/// 20 to 180 and y 55 to 145.
		/// </summary>
		private
		Rectangle? getAreaRectangle()
		{
			Rectangle? rectOrigin = this.getImageResizedRectangle();

			if (rectOrigin == null || this.area == null)
			{
				return null;
			}

			Rectangle origin = rectOrigin.Value;

			double[] ratios = {
				this.area.RatioL,	// Left.
				this.area.RatioR,	// Right.
				this.area.RatioT,	// Top.
				this.area.RatioB,	// Bottom.
			};

			int x1 = (int)(origin.X + origin.Width * ratios[0]);
			int x2 = (int)(origin.X + origin.Width * ratios[1]);

			int y1 = (int)(origin.Y + origin.Height * ratios[2]);
			int y2 = (int)(origin.Y + origin.Height * ratios[3]);

			return Rectangle.FromLTRB(x1, y1, x2, y2);
		}

		/// <summary>
		/// Draws onto a clone so the image on screen is not touched. The chart and grid are placed
		/// in the image's own pixel coordinates, and no selection circle is drawn. The caller owns
		/// the result.
		/// </summary>
		private
		Image createImageForCopy()
		{
			ZeroArea area = this.area;

			if (area?.Image == null)
			{
				return null;
			}

			Image img = area.Image.Clone() as Image;
			
			int w = img.Width;
			int h = img.Height;

			// Same edge ratios as getAreaRectangle, applied to the full-resolution image with no
			// letterbox offset.
			Rectangle rect = Rectangle.FromLTRB(
				(int)(w * area.RatioL),
				(int)(h * area.RatioT),
				(int)(w * area.RatioR),
				(int)(h * area.RatioB)
			);

			int x = rect.X;
			int y = rect.Y;
			int width = rect.Width;
			int height = rect.Height;

			using (Graphics g = Graphics.FromImage(img))
			{
				Action<Image> draw = delegate (Image chart)
				{
					g.DrawImage(chart, rect);
				};

				// Append chart.

				if (this._map != null)
				{
					if (this.CurrentMapType == 1)
					{
						using (var chart = Chart2D.CreateBlock<double>(this.ChartScale, width, height, this._map)) draw(chart);
					}
					else if (this.CurrentMapType == 0)
					{
						// A chart of the image's size of its own, so the one on screen stays.
						using (var chart = Chart2D.CreateContour<double>(this.ChartScale, width, height, this._map))
						{
							// 等高線を描く場合は色を透明にしておく
							(chart as Bitmap).MakeTransparent(Color.Empty);

							draw(chart);
						}
					}
				}

				// Append grid.

				uint rows = area.Rows;
				uint cols = area.Columns;

				// Grid alpha comes from the same border box as on screen, but the pen width is
				// fixed at 1.
				int alpha = (int)(255 * this.numBorder.Value);
				Color color = (Color)this.cmbBorder.SelectedItem;

				double dx = (width - 1) / (double)(cols - 1L);
				double dy = (height - 1) / (double)(rows - 1L);

				Func<int, int> _x = delegate (int i)
				{
					return x + (int)(dx * i);
				};

				Func<int, int> _y = delegate (int i)
				{
					return y + (int)(dy * i);
				};

				using (Pen pen = new Pen(Color.FromArgb(alpha, color), 1))
				{
					for (int i = 0; i < rows; ++i)
					{
						int ay = _y(i);

						g.DrawLine(pen, x, ay, x + width, ay);
					}

					for (int i = 0; i < cols; ++i)
					{
						int ax = _x(i);

						g.DrawLine(pen, ax, y, ax, y + height);
					}
				}
			}

			return img;
		}
		#endregion

		/// <summary>
		/// 使用中のリソースをすべてクリーンアップします。
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// components holds the context menu and image list created in InitializeComponent.
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows フォーム デザイナーによって生成されたコード

		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Windows.Forms.ImageList imageList1;
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ControlMap));
			this.cmbTrace = new System.Windows.Forms.ComboBox();
			this.numTransparency = new System.Windows.Forms.NumericUpDown();
			this.cmbMapType = new System.Windows.Forms.ComboBox();
			this.cmbCompletion = new System.Windows.Forms.ComboBox();
			this.lblColors = new System.Windows.Forms.Label();
			this.numColors = new System.Windows.Forms.NumericUpDown();
			this.chkAuto = new System.Windows.Forms.CheckBox();
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.tsmCopyToClipboad = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmSaveAsImage = new System.Windows.Forms.ToolStripMenuItem();
			this.listBox1 = new System.Windows.Forms.ListBox();
			this.btnScale = new System.Windows.Forms.Button();
			this.tlpScaleInner = new System.Windows.Forms.TableLayoutPanel();
			this.lblTicks = new System.Windows.Forms.Label();
			this.numTicks = new System.Windows.Forms.NumericUpDown();
			this.tlpMaptypeInner = new System.Windows.Forms.TableLayoutPanel();
			this.tlpGridInner = new System.Windows.Forms.TableLayoutPanel();
			this.lblBorder = new System.Windows.Forms.Label();
			this.lblSelection = new System.Windows.Forms.Label();
			this.cmbSelection = new System.Windows.Forms.ComboBox();
			this.cmbBorder = new System.Windows.Forms.ComboBox();
			this.lblWidth1 = new System.Windows.Forms.Label();
			this.lblWidth2 = new System.Windows.Forms.Label();
			this.lblRadius = new System.Windows.Forms.Label();
			this.numWidth1 = new System.Windows.Forms.NumericUpDown();
			this.numWidth2 = new System.Windows.Forms.NumericUpDown();
			this.numRadius = new System.Windows.Forms.NumericUpDown();
			this.tlpTransparencyInner = new System.Windows.Forms.TableLayoutPanel();
			this.chkLinkage = new System.Windows.Forms.CheckBox();
			this.lblTransMap = new System.Windows.Forms.Label();
			this.lblTransBorder = new System.Windows.Forms.Label();
			this.lblTransSelection = new System.Windows.Forms.Label();
			this.numBorder = new System.Windows.Forms.NumericUpDown();
			this.numSelection = new System.Windows.Forms.NumericUpDown();
			this.tlpScale = new System.Windows.Forms.TableLayoutPanel();
			this.tlpMaptype = new System.Windows.Forms.TableLayoutPanel();
			this.btnMaptype = new System.Windows.Forms.Button();
			this.tlpGrid = new System.Windows.Forms.TableLayoutPanel();
			this.btnGrid = new System.Windows.Forms.Button();
			this.tlpTransparency = new System.Windows.Forms.TableLayoutPanel();
			this.btnTransparency = new System.Windows.Forms.Button();
			this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
			this.colorScale1 = new Chart.ColorScale();
			imageList1 = new System.Windows.Forms.ImageList(this.components);
			((System.ComponentModel.ISupportInitialize)(this.numTransparency)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numColors)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			this.contextMenuStrip1.SuspendLayout();
			this.tlpScaleInner.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numTicks)).BeginInit();
			this.tlpMaptypeInner.SuspendLayout();
			this.tlpGridInner.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numWidth1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numWidth2)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numRadius)).BeginInit();
			this.tlpTransparencyInner.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numBorder)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numSelection)).BeginInit();
			this.tlpScale.SuspendLayout();
			this.tlpMaptype.SuspendLayout();
			this.tlpGrid.SuspendLayout();
			this.tlpTransparency.SuspendLayout();
			this.flowLayoutPanel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// imageList1
			// 
			imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
			imageList1.TransparentColor = System.Drawing.Color.Magenta;
			imageList1.Images.SetKeyName(0, "Expand_large.bmp");
			imageList1.Images.SetKeyName(1, "Collapse_large.bmp");
			// 
			// cmbTrace
			// 
			this.cmbTrace.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbTrace.FormattingEnabled = true;
			this.cmbTrace.Items.AddRange(new object[] {
            resources.GetString("cmbTrace.Items"),
            resources.GetString("cmbTrace.Items1"),
            resources.GetString("cmbTrace.Items2"),
            resources.GetString("cmbTrace.Items3"),
            resources.GetString("cmbTrace.Items4"),
            resources.GetString("cmbTrace.Items5")});
			resources.ApplyResources(this.cmbTrace, "cmbTrace");
			this.cmbTrace.Name = "cmbTrace";
			// 
			// numTransparency
			// 
			resources.ApplyResources(this.numTransparency, "numTransparency");
			this.numTransparency.DecimalPlaces = 1;
			this.numTransparency.Increment = new decimal(new int[] {
            1,
            0,
            0,
            65536});
			this.numTransparency.Maximum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.numTransparency.Name = "numTransparency";
			this.numTransparency.Value = new decimal(new int[] {
            5,
            0,
            0,
            65536});
			// 
			// cmbMapType
			// 
			resources.ApplyResources(this.cmbMapType, "cmbMapType");
			this.cmbMapType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbMapType.FormattingEnabled = true;
			this.cmbMapType.Items.AddRange(new object[] {
            resources.GetString("cmbMapType.Items"),
            resources.GetString("cmbMapType.Items1")});
			this.cmbMapType.Name = "cmbMapType";
			// 
			// cmbCompletion
			// 
			resources.ApplyResources(this.cmbCompletion, "cmbCompletion");
			this.cmbCompletion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbCompletion.FormattingEnabled = true;
			this.cmbCompletion.Items.AddRange(new object[] {
            resources.GetString("cmbCompletion.Items"),
            resources.GetString("cmbCompletion.Items1"),
            resources.GetString("cmbCompletion.Items2")});
			this.cmbCompletion.Name = "cmbCompletion";
			// 
			// lblColors
			// 
			resources.ApplyResources(this.lblColors, "lblColors");
			this.lblColors.Name = "lblColors";
			// 
			// numColors
			// 
			resources.ApplyResources(this.numColors, "numColors");
			this.numColors.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
			this.numColors.Minimum = new decimal(new int[] {
            2,
            0,
            0,
            0});
			this.numColors.Name = "numColors";
			this.numColors.Value = new decimal(new int[] {
            32,
            0,
            0,
            0});
			// 
			// chkAuto
			// 
			this.tlpScaleInner.SetColumnSpan(this.chkAuto, 2);
			resources.ApplyResources(this.chkAuto, "chkAuto");
			this.chkAuto.Name = "chkAuto";
			// 
			// pictureBox1
			// 
			this.pictureBox1.BackColor = System.Drawing.SystemColors.Window;
			resources.ApplyResources(this.pictureBox1, "pictureBox1");
			this.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.TabStop = false;
			// 
			// contextMenuStrip1
			// 
			this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmCopyToClipboad,
            this.tsmSaveAsImage});
			this.contextMenuStrip1.Name = "contextMenuStrip1";
			resources.ApplyResources(this.contextMenuStrip1, "contextMenuStrip1");
			// 
			// tsmCopyToClipboad
			// 
			this.tsmCopyToClipboad.Name = "tsmCopyToClipboad";
			resources.ApplyResources(this.tsmCopyToClipboad, "tsmCopyToClipboad");
			// 
			// tsmSaveAsImage
			// 
			this.tsmSaveAsImage.Name = "tsmSaveAsImage";
			resources.ApplyResources(this.tsmSaveAsImage, "tsmSaveAsImage");
			// 
			// listBox1
			// 
			resources.ApplyResources(this.listBox1, "listBox1");
			this.listBox1.FormattingEnabled = true;
			this.listBox1.Name = "listBox1";
			// 
			// btnScale
			// 
			resources.ApplyResources(this.btnScale, "btnScale");
			this.btnScale.FlatAppearance.BorderSize = 0;
			this.btnScale.ImageList = imageList1;
			this.btnScale.Name = "btnScale";
			this.btnScale.UseVisualStyleBackColor = true;
			// 
			// tlpScaleInner
			// 
			resources.ApplyResources(this.tlpScaleInner, "tlpScaleInner");
			this.tlpScaleInner.Controls.Add(this.chkAuto, 0, 2);
			this.tlpScaleInner.Controls.Add(this.numColors, 1, 0);
			this.tlpScaleInner.Controls.Add(this.lblColors, 0, 0);
			this.tlpScaleInner.Controls.Add(this.lblTicks, 0, 1);
			this.tlpScaleInner.Controls.Add(this.numTicks, 1, 1);
			this.tlpScaleInner.Name = "tlpScaleInner";
			// 
			// lblTicks
			// 
			resources.ApplyResources(this.lblTicks, "lblTicks");
			this.lblTicks.Name = "lblTicks";
			// 
			// numTicks
			// 
			resources.ApplyResources(this.numTicks, "numTicks");
			this.numTicks.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
			this.numTicks.Minimum = new decimal(new int[] {
            2,
            0,
            0,
            0});
			this.numTicks.Name = "numTicks";
			this.numTicks.Value = new decimal(new int[] {
            8,
            0,
            0,
            0});
			// 
			// tlpMaptypeInner
			// 
			resources.ApplyResources(this.tlpMaptypeInner, "tlpMaptypeInner");
			this.tlpMaptypeInner.Controls.Add(this.cmbCompletion, 0, 1);
			this.tlpMaptypeInner.Controls.Add(this.cmbMapType, 0, 0);
			this.tlpMaptypeInner.Name = "tlpMaptypeInner";
			// 
			// tlpGridInner
			// 
			resources.ApplyResources(this.tlpGridInner, "tlpGridInner");
			this.tlpGridInner.Controls.Add(this.lblBorder, 0, 0);
			this.tlpGridInner.Controls.Add(this.lblSelection, 0, 2);
			this.tlpGridInner.Controls.Add(this.cmbSelection, 1, 2);
			this.tlpGridInner.Controls.Add(this.cmbBorder, 1, 0);
			this.tlpGridInner.Controls.Add(this.lblWidth1, 0, 1);
			this.tlpGridInner.Controls.Add(this.lblWidth2, 0, 3);
			this.tlpGridInner.Controls.Add(this.lblRadius, 0, 4);
			this.tlpGridInner.Controls.Add(this.numWidth1, 1, 1);
			this.tlpGridInner.Controls.Add(this.numWidth2, 1, 3);
			this.tlpGridInner.Controls.Add(this.numRadius, 1, 4);
			this.tlpGridInner.Name = "tlpGridInner";
			// 
			// lblBorder
			// 
			resources.ApplyResources(this.lblBorder, "lblBorder");
			this.lblBorder.Name = "lblBorder";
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
			// cmbBorder
			// 
			resources.ApplyResources(this.cmbBorder, "cmbBorder");
			this.cmbBorder.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
			this.cmbBorder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbBorder.FormattingEnabled = true;
			this.cmbBorder.Name = "cmbBorder";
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
			// numWidth2
			// 
			resources.ApplyResources(this.numWidth2, "numWidth2");
			this.numWidth2.DecimalPlaces = 1;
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
			// tlpTransparencyInner
			// 
			resources.ApplyResources(this.tlpTransparencyInner, "tlpTransparencyInner");
			this.tlpTransparencyInner.Controls.Add(this.numTransparency, 1, 0);
			this.tlpTransparencyInner.Controls.Add(this.chkLinkage, 0, 1);
			this.tlpTransparencyInner.Controls.Add(this.lblTransMap, 0, 0);
			this.tlpTransparencyInner.Controls.Add(this.lblTransBorder, 2, 0);
			this.tlpTransparencyInner.Controls.Add(this.lblTransSelection, 2, 1);
			this.tlpTransparencyInner.Controls.Add(this.numBorder, 3, 0);
			this.tlpTransparencyInner.Controls.Add(this.numSelection, 3, 1);
			this.tlpTransparencyInner.Name = "tlpTransparencyInner";
			// 
			// chkLinkage
			// 
			resources.ApplyResources(this.chkLinkage, "chkLinkage");
			this.chkLinkage.Checked = true;
			this.chkLinkage.CheckState = System.Windows.Forms.CheckState.Checked;
			this.tlpTransparencyInner.SetColumnSpan(this.chkLinkage, 2);
			this.chkLinkage.Name = "chkLinkage";
			this.chkLinkage.UseVisualStyleBackColor = true;
			// 
			// lblTransMap
			// 
			resources.ApplyResources(this.lblTransMap, "lblTransMap");
			this.lblTransMap.Name = "lblTransMap";
			// 
			// lblTransBorder
			// 
			resources.ApplyResources(this.lblTransBorder, "lblTransBorder");
			this.lblTransBorder.Name = "lblTransBorder";
			// 
			// lblTransSelection
			// 
			resources.ApplyResources(this.lblTransSelection, "lblTransSelection");
			this.lblTransSelection.Name = "lblTransSelection";
			// 
			// numBorder
			// 
			resources.ApplyResources(this.numBorder, "numBorder");
			this.numBorder.DecimalPlaces = 1;
			this.numBorder.Increment = new decimal(new int[] {
            1,
            0,
            0,
            65536});
			this.numBorder.Maximum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.numBorder.Name = "numBorder";
			this.numBorder.Value = new decimal(new int[] {
            5,
            0,
            0,
            65536});
			// 
			// numSelection
			// 
			resources.ApplyResources(this.numSelection, "numSelection");
			this.numSelection.DecimalPlaces = 1;
			this.numSelection.Increment = new decimal(new int[] {
            1,
            0,
            0,
            65536});
			this.numSelection.Maximum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.numSelection.Name = "numSelection";
			this.numSelection.Value = new decimal(new int[] {
            5,
            0,
            0,
            65536});
			// 
			// tlpScale
			// 
			resources.ApplyResources(this.tlpScale, "tlpScale");
			this.tlpScale.Controls.Add(this.tlpScaleInner, 0, 1);
			this.tlpScale.Controls.Add(this.btnScale, 0, 0);
			this.tlpScale.Name = "tlpScale";
			// 
			// tlpMaptype
			// 
			resources.ApplyResources(this.tlpMaptype, "tlpMaptype");
			this.tlpMaptype.Controls.Add(this.tlpMaptypeInner, 0, 1);
			this.tlpMaptype.Controls.Add(this.btnMaptype, 0, 0);
			this.tlpMaptype.Name = "tlpMaptype";
			// 
			// btnMaptype
			// 
			resources.ApplyResources(this.btnMaptype, "btnMaptype");
			this.btnMaptype.FlatAppearance.BorderSize = 0;
			this.btnMaptype.ImageList = imageList1;
			this.btnMaptype.Name = "btnMaptype";
			this.btnMaptype.UseVisualStyleBackColor = true;
			// 
			// tlpGrid
			// 
			resources.ApplyResources(this.tlpGrid, "tlpGrid");
			this.tlpGrid.Controls.Add(this.btnGrid, 0, 0);
			this.tlpGrid.Controls.Add(this.tlpGridInner, 0, 1);
			this.tlpGrid.Name = "tlpGrid";
			// 
			// btnGrid
			// 
			resources.ApplyResources(this.btnGrid, "btnGrid");
			this.btnGrid.FlatAppearance.BorderSize = 0;
			this.btnGrid.ImageList = imageList1;
			this.btnGrid.Name = "btnGrid";
			this.btnGrid.UseVisualStyleBackColor = true;
			// 
			// tlpTransparency
			// 
			resources.ApplyResources(this.tlpTransparency, "tlpTransparency");
			this.tlpTransparency.Controls.Add(this.btnTransparency, 0, 0);
			this.tlpTransparency.Controls.Add(this.tlpTransparencyInner, 0, 1);
			this.tlpTransparency.Name = "tlpTransparency";
			// 
			// btnTransparency
			// 
			resources.ApplyResources(this.btnTransparency, "btnTransparency");
			this.btnTransparency.FlatAppearance.BorderSize = 0;
			this.btnTransparency.ImageList = imageList1;
			this.btnTransparency.Name = "btnTransparency";
			this.btnTransparency.UseVisualStyleBackColor = true;
			// 
			// flowLayoutPanel1
			// 
			resources.ApplyResources(this.flowLayoutPanel1, "flowLayoutPanel1");
			this.flowLayoutPanel1.Controls.Add(this.cmbTrace);
			this.flowLayoutPanel1.Controls.Add(this.tlpScale);
			this.flowLayoutPanel1.Controls.Add(this.tlpMaptype);
			this.flowLayoutPanel1.Controls.Add(this.tlpGrid);
			this.flowLayoutPanel1.Controls.Add(this.tlpTransparency);
			this.flowLayoutPanel1.Name = "flowLayoutPanel1";
			// 
			// colorScale1
			// 
			this.colorScale1.Alpha = ((byte)(128));
			this.colorScale1.BackColor = System.Drawing.Color.Transparent;
			this.colorScale1.BarWidth = ((ushort)(10));
			this.colorScale1.ColorArray = new System.Drawing.Color[] {
        System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0))))),
        System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(0))))),
        System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(255))))),
        System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(255)))))};
			this.colorScale1.ColorCount = ((ushort)(32));
			this.colorScale1.ContextMenuStrip = this.contextMenuStrip1;
			resources.ApplyResources(this.colorScale1, "colorScale1");
			this.colorScale1.Maximum = -20D;
			this.colorScale1.Minimum = -120D;
			this.colorScale1.Name = "colorScale1";
			this.colorScale1.TickCount = ((ushort)(8));
			// 
			// ControlMap
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			this.Controls.Add(this.pictureBox1);
			this.Controls.Add(this.colorScale1);
			this.Controls.Add(this.listBox1);
			this.Controls.Add(this.flowLayoutPanel1);
			this.Name = "ControlMap";
			resources.ApplyResources(this, "$this");
			((System.ComponentModel.ISupportInitialize)(this.numTransparency)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numColors)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			this.contextMenuStrip1.ResumeLayout(false);
			this.tlpScaleInner.ResumeLayout(false);
			this.tlpScaleInner.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numTicks)).EndInit();
			this.tlpMaptypeInner.ResumeLayout(false);
			this.tlpGridInner.ResumeLayout(false);
			this.tlpGridInner.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numWidth1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numWidth2)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numRadius)).EndInit();
			this.tlpTransparencyInner.ResumeLayout(false);
			this.tlpTransparencyInner.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numBorder)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numSelection)).EndInit();
			this.tlpScale.ResumeLayout(false);
			this.tlpScale.PerformLayout();
			this.tlpMaptype.ResumeLayout(false);
			this.tlpMaptype.PerformLayout();
			this.tlpGrid.ResumeLayout(false);
			this.tlpGrid.PerformLayout();
			this.tlpTransparency.ResumeLayout(false);
			this.tlpTransparency.PerformLayout();
			this.flowLayoutPanel1.ResumeLayout(false);
			this.flowLayoutPanel1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion

		private System.Windows.Forms.ComboBox cmbTrace;
		private System.Windows.Forms.ComboBox cmbMapType;
		/// <summary>
		/// Serves as the IChartScale for Chart2D. This control writes its Minimum, Maximum, Alpha,
		/// ColorCount and TickCount.
		/// </summary>
		private ColorScale colorScale1;
		private System.Windows.Forms.Label lblColors;
		private System.Windows.Forms.NumericUpDown numColors;
		/// <summary>
		/// Bound to the area's layers; the selected string is exposed as CurrentLayer.
		/// </summary>
		private System.Windows.Forms.ListBox listBox1;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.CheckBox chkAuto;
		private System.Windows.Forms.ComboBox cmbCompletion;
		/// <summary>
		/// Ranges from 0 to 1 in 0.1 steps and drives both the chart alpha and, when linked, the
		/// grid and selection alpha.
		/// </summary>
		private System.Windows.Forms.NumericUpDown numTransparency;
		private System.Windows.Forms.TableLayoutPanel tlpScaleInner;
		private System.Windows.Forms.TableLayoutPanel tlpMaptypeInner;
		private System.Windows.Forms.TableLayoutPanel tlpGridInner;
		private System.Windows.Forms.Label lblBorder;
		private System.Windows.Forms.Label lblSelection;
		private System.Windows.Forms.TableLayoutPanel tlpTransparencyInner;
		private System.Windows.Forms.ComboBox cmbSelection;
		private System.Windows.Forms.ComboBox cmbBorder;
		private System.Windows.Forms.NumericUpDown numSelection;
		private System.Windows.Forms.NumericUpDown numBorder;
		private System.Windows.Forms.CheckBox chkLinkage;
		private System.Windows.Forms.Label lblTransMap;
		private System.Windows.Forms.Label lblTransBorder;
		private System.Windows.Forms.Label lblTransSelection;
		private System.Windows.Forms.Button btnScale;
		private System.Windows.Forms.TableLayoutPanel tlpScale;
		private System.Windows.Forms.TableLayoutPanel tlpMaptype;
		private System.Windows.Forms.Button btnMaptype;
		private System.Windows.Forms.TableLayoutPanel tlpTransparency;
		private System.Windows.Forms.Button btnTransparency;
		private System.Windows.Forms.TableLayoutPanel tlpGrid;
		private System.Windows.Forms.Button btnGrid;
		private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel1;
		private System.Windows.Forms.Label lblTicks;
		private System.Windows.Forms.NumericUpDown numTicks;
		private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
		private System.Windows.Forms.ToolStripMenuItem tsmCopyToClipboad;
		private System.Windows.Forms.ToolStripMenuItem tsmSaveAsImage;
		private System.Windows.Forms.Label lblWidth1;
		private System.Windows.Forms.Label lblWidth2;
		private System.Windows.Forms.Label lblRadius;
		private System.Windows.Forms.NumericUpDown numWidth1;
		private System.Windows.Forms.NumericUpDown numWidth2;
		private System.Windows.Forms.NumericUpDown numRadius;
	}
}
