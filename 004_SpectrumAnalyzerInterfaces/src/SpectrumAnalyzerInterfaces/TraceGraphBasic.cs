/*
 * Draws an analyzer-style display inside a WinForms control. The top four text rows hold
 * attenuation, reference, sweep time, RBW and VBW, then the sweep count, then a coloured legend
 * per trace. Below them a 10 by 10 grid carries level labels, each trace with a marker at its
 * peak, and start/points/stop labels along the bottom. Assigning Param copies its REF into Ref and
 * parses its UNIT, and Ref, Div, LevelUnit and resizing each call Refresh. OnPaint rebuilds
 * everything from _param and traceParamList. Traces must be added after Param, because Add checks
 * their length against PTS.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using TouchSupportControl;
namespace SpectrumAnalyzerInterfaces {
	#region TraceGraphBasic
	public class TraceGraphBasic:TouchableControl {
		public TraceGraphBasic() {
			SetStyle(ControlStyles.SupportsTransparentBackColor,true);
		}
		protected override void OnMouseMove(MouseEventArgs e) {
			base.OnMouseMove(e);
			var cursor=GraphRectangle.Contains(e.Location)?Cursors.Cross:Cursors.Default;
			// The overridden Cursor setter ignores values, so the cross cursor over the graph area
			// is applied through base.Cursor.
			if(cursor!=Cursor) base.Cursor=cursor;
		}
		#region パラメーター
		/// <summary>
		/// Custom numeric format, so 501 becomes "501 pts".
		/// </summary>
		protected const string formatSweepPoint="0 pts";
		protected readonly List<TraceParam> traceParamList=new List<TraceParam>();
		/// <summary>
		/// Grid divisions on both axes; the vertical span shown is Div*divs level units below Ref.
		/// </summary>
		protected const int divs=10;
		protected const int defaultDiv=10;
		protected YUnitType yUnit;
		/// <summary>
		/// yUnit is the unit of the parameter's data and yDispUnit the unit shown; UnitOffset adds
		/// their difference to every displayed level.
		/// </summary>
		protected YUnitType yDispUnit;
		public virtual ISpectrumAnalyzerParameter Param {
			get { return _param; }
			set {
				_param=value;
				// A null value is stored, but the method returns before Ref, yUnit or Refresh are
				// touched.
				if(value==null) {
					return;
				}
				// Overwrites any earlier Ref; a Ref set afterwards that differs from REF gets a
				// star in the header.
				_ref=value.REF;
				yUnit=YUnit.ParseOrDefault(value.UNIT);
				Refresh();//暫定
			}
		}
		protected ISpectrumAnalyzerParameter _param;
		protected decimal _ref;
		public decimal Ref {
			get { return _ref; }
			set {
				_ref=value;
				Refresh();
			}
		}
		protected decimal _div=defaultDiv;
		public decimal Div {
			get { return _div; }
			set {
				_div=value;
				Refresh();
			}
		}
		public YUnitType LevelUnit {
			get { return yDispUnit; }
			set {
				yDispUnit=value;
				Refresh();
			}
		}
		/// <summary>
		/// The designer does not show this property, and the setter does nothing, so OnMouseMove
		/// alone chooses the cursor.
		/// </summary>
		[Browsable(false),EditorBrowsable(EditorBrowsableState.Never)]
		public override Cursor Cursor {
			get { return base.Cursor; }
			set { }
		}
		public bool IsNullParam => _param==null;
		/// <summary>
		/// Zero span here is detected by comparing FreqSTAR and FreqSTOP, not from IsZeroSpan.
		/// </summary>
		public bool IsNullParamOrZeroSpan => IsNullParam||_param.FreqSTAR==_param.FreqSTOP;
		protected Rectangle GraphRectangle {
			get {
				// Leaves four text rows above the grid (two parameter rows, count, legend) and one
				// row below for the axis labels. For example, with Font.Height 12 and Height 200,
				// the grid spans y 48 to 186 (top 48, height 139).
				var unit=Font.Height;
				var top=unit*4;
				var height=this.Height-1-unit*5;
				return new Rectangle(0,top,Width-1,height);
			}
		}
		/// <summary>
		/// Enum values are used as plain numbers: data in dBm (0) shown as dBuV (107) adds 107 to
		/// each level.
		/// </summary>
		protected virtual int UnitOffset => (int)yDispUnit-(int)yUnit;
		#endregion
		#region 描画系
		protected override void OnResize(EventArgs e) {
			base.OnResize(e);
			Refresh();
		}
		/// <summary>
		/// Header, grid and bottom labels are all drawn on every paint; no drawn state is cached
		/// between paints.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e) {
			base.OnPaint(e);
			var g=e.Graphics;
			g.SmoothingMode=System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			DrawHeaderParameter(g);
			DrawGraph(g);
			DrawHorizontalAxis(g);
			if(DesignMode)System.Windows.Forms.ControlPaint.DrawBorder(g,this.ClientRectangle,Color.Gray,ButtonBorderStyle.Dashed);
		}
		private void DrawHeaderParameter(Graphics g) {
			DrawCommonParameter(g);
			DrawSweepCount(g);
			DrawTraceParams(g);
		}
		private void DrawCommonParameter(Graphics g) {
			// A 2-row by 9-column grid of cells; in columns 0, 3 and 6 a star marks an automatic
			// setting, and columns 2, 5 and 8 hold values. Null cells are skipped.
			var items=new object[,] {
			{null,"Att",null,null,null,null,null,"RBW",null },
			{null,"Ref",null,null,"SWT",null,null,"VBW",null }
		};
			Func<bool?,char?> star=(v)=>v==true? '*':(char?)null;
			var p=_param;
			items[0,0]=star(p?.AutoATT);
			// Marks Ref when the displayed reference differs from the parameter's REF; with no
			// Param, REF counts as 0.
			items[1,0]=star((p?.REF??0)!=Ref);
			items[1,3]=star(p?.AutoSWT);
			items[0,6]=star(p?.AutoRBW);
			items[1,6]=star(p?.AutoVBW);
			items[0,2]=$"{p?.ATT??0} dB";
			items[1,2]=Level.GetText(Ref+UnitOffset,LevelUnit);
			items[1,5]=new SIUnit.Second(p?.SWT??0);
			items[0,8]=new SIUnit.Hertz(p?.RBW??0);
			items[1,8]=new SIUnit.Hertz(p?.VBW??0);
			var normalFont=this.Font;
			using var boldFont=new Font(normalFont,FontStyle.Bold);
			float x=0,y=0,w=0;
			var height=normalFont.Height;
			using(var forecolorBrush=new SolidBrush(this.ForeColor)) {
				// Walks column by column, drawing both rows before moving x right by the wider of
				// the two strings, so columns line up however long their values are.
				for(int i=0;i<items.GetLength(1);i++) {
					for(int j=0;j<items.GetLength(0);j++) {
						var item=items[j,i];
						if(item==null) continue;
						var s=item.ToString();
						// Value columns (index 2, 5, 8) use the normal font, while stars and
						// labels are bold.
						var font=i%3==2?normalFont:boldFont;
						g.DrawString(s,font,forecolorBrush,x,y+j*height);
						w=Math.Max(w,g.MeasureString(s,font).Width);
					}
					x+=w;
					w=0;
				}
			}
		}
		private void DrawSweepCount(Graphics g) {
			var s="Count "+(_param?.CNT??0).ToString();
			var font=Font;
			using(var foreColorBrush=new SolidBrush(this.ForeColor)) {
				// Third text row, below the two parameter rows.
				g.DrawString(s,Font,foreColorBrush,0f,font.Height*2);
			}
		}
		private void DrawTraceParams(Graphics g) {
			var font=Font;
			var channelColorDrawHeight=font.Height;
			var x=0f;
			var y=font.Height*3f;
			// Each legend entry is a circle 4 pixels smaller than a text row, followed by "Det
			// Mode " in the same colour, laid out left to right on the fourth row.
			float circleDiameter=channelColorDrawHeight-4;
			for(int i=0;i<traceParamList.Count;i++) {
				var s=traceParamList[i].FormattedString;
				// Colour is chosen by list index, the same index DrawTrace uses for the line and
				// its marker.
				using var brush=new SolidBrush(TraceColor.Get(i));
				g.FillEllipse(brush,new RectangleF(x,y,circleDiameter,circleDiameter));
				x+=circleDiameter;
				g.DrawString(s,font,brush,x,y);
				x+=g.MeasureString(s,font).Width;
			}
		}
		private void DrawGraph(Graphics g) {
			var rect=GraphRectangle;
			var size=rect.Size;
			// Returns when the control is too small to leave any grid area.
			if(size.Width<=0||size.Height<=0) return;
			// Drawing into a bitmap the size of GraphRectangle keeps traces and markers that fall
			// outside the range (such as levels above Ref) from spilling onto the header.
			using(var image=new Bitmap(size.Width,size.Height)) {
				using(var im=Graphics.FromImage(image)) {
					DrawAxis(im,size);
					DrawLabels(im,size);
					DrawTrace(im,size);
					g.DrawImage(image,rect);
				}
			}
		}
		private void DrawAxis(Graphics g,Size s) {
			const int div=divs;
			var width=s.Width-1f;
			var height=s.Height-1f;
			for(int i=0;i<=div;i++) {
				var x=(float)i*width/div;
				var y=(float)i*height/div;
				using var pen=new Pen(this.ForeColor);
				g.DrawLine(pen,new PointF(x,0f),new PointF(x,height));
				g.DrawLine(pen,new PointF(0f,y),new PointF(width,y));
			}
		}
		private void DrawLabels(Graphics g,Size s) {
			var font=this.Font;
			using var foreColorBrush=new SolidBrush(ForeColor);
			using var BackgroundColorBrush=new SolidBrush(this.BackColor);
			for(var i=1;i<divs;i++) {
				var text=Level.GetText(this._ref-this._div*i+UnitOffset,LevelUnit);
				var c=g.MeasureString(text,font);
				var y=(float)i*(s.Height-1f)/divs-c.Height/2;
				var rec=new RectangleF(new PointF(1,y),c);
				g.FillRectangle(BackgroundColorBrush,rec);
				g.DrawString(text,font,foreColorBrush,rec);
			}
		}
		protected virtual void DrawTrace(Graphics g,Size s) {
			var param=_param;
			// PTS below 2 would make the point spacing below divide by zero or a negative number.
			if(param==null||param.PTS<2) return;
			var width=(float)s.Width-1;
			// Spacing comes from PTS, not the trace length. Example: a 400-pixel bitmap and PTS
			// 401 give 399/400 = 0.9975 pixels per point, so a shorter trace stops before the
			// right edge.
			var unitWidth=width/(float)(param.PTS-1);
			for(int number=0;number<traceParamList.Count;number++) {
				var trace=traceParamList[number];
				var data=trace.Trace;
				// DrawLines needs at least two points; hidden traces are skipped along with their
				// markers.
				if(data==null||data.Length<2||trace.Visible==false) continue;
				var markers=new List<PointF>();
				var max=new KeyValuePair<int,double>(0,double.MinValue);
				for(int i=0;i<data.Length;i++) {
					var level=data[i];
					var x=i*unitWidth;
					var y=(float)LevelToY(level);
					if(float.IsNaN(x)) x=0;
					markers.Add(new PointF(x,y));
					// Strict comparison keeps the first index when several points share the peak
					// level.
					if(max.Value<level) max=new KeyValuePair<int,double>(i,level);
				}
				using(var pen=new Pen(TraceColor.Get(number))) g.DrawLines(pen,markers.ToArray());
				//マーカー
				var x2=(max.Key*unitWidth);
				var y2=(float)LevelToY(data[max.Key]);
				// Linear interpolation of the peak index. For example, STAR 1 MHz, STOP 2 MHz, PTS
				// 11 and index 5 give 1.5 MHz; in zero span it stays at FreqSTAR.
				var freq=param.FreqSTAR+(param.FreqSTOP-param.FreqSTAR)/(param.PTS-1)*max.Key;
				DrawMarkerPolygon(g,number,x2,y2);
				DrawMarkerValue(g,s,number,(double)freq,max.Value);
			}
		}
		protected void DrawMarker(Graphics g,Size s,PointF plotPoint,double freq,double level,int num) {
			DrawMarkerPolygon(g,num,plotPoint.X,plotPoint.Y);
			DrawMarkerValue(g,s,num,freq,level);
		}
		protected void DrawMarkerPolygon(Graphics g,int num,float x,float y) {
			y-=10;//空白
			// Downward-pointing triangle 10 wide and 10 tall, its tip 10 pixels above the plotted
			// point.
			var m=new PointF[] { new PointF(x,y),new PointF(x-5,y-10),new PointF(x+5,y-10) };
			using var b1=new SolidBrush(TraceColor.Get(num));
			g.FillPolygon(b1,m);
		}
		/// <summary>
		/// Right-aligns "frequency, level" in the top-right of the grid, one text row per trace
		/// index, so each trace's marker readout stacks below the previous one.
		/// </summary>
		protected void DrawMarkerValue(Graphics g,Size s,int row,double freq,double level) {
			var hertzText=new SIUnit.Hertz((decimal)freq);
			var valueText=Level.GetText(level+UnitOffset,LevelUnit);
			var text=$"{hertzText}, {valueText}";
			var size=g.MeasureString(text,Font);
			var x=s.Width-1-size.Width;
			var y=size.Height*row;
			using(var brush=new SolidBrush(TraceColor.Get(row)))
				g.DrawString(text,Font,brush,x,y);
		}
		protected virtual void DrawHorizontalAxis(Graphics g) {
			var param=_param;
			var item0=new SIUnit.Hertz(param?.FreqSTAR??0);
			// Bottom labels are start frequency, point count, and stop frequency, or sweep time
			// when start equals stop.
			var item1=(param?.PTS??0).ToString(formatSweepPoint);
			SIUnit.SiUnitBase item2=null;
			if(param==null)
				item2=new SIUnit.Hertz(0);
			else if(param.FreqSTAR==param.FreqSTOP)
				item2=new SIUnit.Second(param.SWT);
			else
				item2=new SIUnit.Hertz(param.FreqSTOP);
			DrawHorizontalAxis(g,item0,item1,item2);
		}
		protected void DrawHorizontalAxis(Graphics g,params object[] items) {
			// At least two items are required because the spacing below divides by items.Length-1.
			if(items.Length<2)
				return;
			var y=this.Height-1;
			using var font=new Font(this.Font,FontStyle.Bold);
			// Skips drawing when the control is shorter than five bold text rows.
			if(y<font.Height*5) return;//ラベルのための縦幅5行分が確保できなければ描画を停止
			using var brush=new SolidBrush(ForeColor);
			for(var i=0;i<items.Length;i++) {
				var text=items[i]?.ToString();
				if(text==null) continue;
				// Item i is placed at i/(n-1) of the free width. With three items the first is
				// left-aligned, the second centred and the third right-aligned.
				var x=(float)i*(Width-1-g.MeasureString(text,font).Width)/(items.Length-1);
				g.DrawString(text,font,brush,x,y-font.Height);
			}
		}
		#endregion
		#region 座標変換
		/// <summary>
		/// Maps a control x coordinate to a frequency, or to a time within SWT when start equals
		/// stop; with no Param it returns 0 Hz.
		/// </summary>
		protected virtual SIUnit.SiUnitBase GetHorizontal<T>(T x)
			where T:struct,IConvertible {
			if(_param==null)
				return new SIUnit.Hertz(0);
			else if(_param.FreqSTAR!=_param.FreqSTOP)
				return new SIUnit.Hertz(GetFreq(x));
			else
				return new SIUnit.Second(GetTime(x));
		}
		protected virtual decimal GetFreq<T>(T x)
			where T:struct,IConvertible {
			if(_param==null) return 0;
			var ratio=GetHorizontalRatio(x);
			if(_param!=null) return (_param.FreqSTAR+(_param.FreqSTOP-_param.FreqSTAR)*ratio);
			return 0;
		}
		protected decimal GetTime<T>(T x)
			where T:struct,IConvertible {
			var p=GetHorizontalRatio(x);
			return (_param?.SWT??0)*p;
		}
		/// <summary>
		/// Gives 0 at the grid's left edge and 1 at rec.X+rec.Width-1. With rec.Width 401, x = 200
		/// gives 0.5.
		/// </summary>
		protected decimal GetHorizontalRatio<T>(T x)
			where T:struct,IConvertible {
			var rec=GraphRectangle;
			return ((x.ToDecimal(null)-rec.X)/(rec.Width-1));
		}
		/// <summary>
		/// Takes a control y coordinate (rec.Y is subtracted). Example: Ref 0, Div 10 and halfway
		/// down the grid give -50.
		/// </summary>
		protected decimal YtoLevel<T>(T y)
			where T:struct,IConvertible {
			var rec=this.GraphRectangle;
			var ratio=(y.ToDecimal(null)-rec.Y)/(rec.Height-1);
			return Ref-Div*divs*ratio;
		}
		/// <summary>
		/// Returns y inside the grid bitmap, not control coordinates. With Height-1 = 200, Ref 0
		/// and Div 10, level -30 gives ratio 0.3 and y = 60. Levels above Ref give negative y.
		/// </summary>
		protected virtual decimal LevelToY<T>(T level)
			where T:struct,IConvertible {
			// A zero Div would divide by zero below, so every level is then placed on the top
			// line.
			if(0==this.Div) return 0;
			var ratio=(level.ToDecimal(null)-_ref)/-(_div*divs);
			return (GraphRectangle.Height-1)*ratio;
		}
		#endregion
		#region リスト系
		/// <summary>
		/// The trace is not copied, and no Refresh follows, so it appears on the next paint.
		/// </summary>
		public virtual void Add(TraceParam item) {
			if(item==null)
				throw new ArgumentNullException(nameof(item));
			if(_param==null)
				throw new CommonSaParamNullException();
			// Traces shorter than PTS are accepted; only longer ones are refused.
			if(_param.PTS<item.Trace.Length)
				throw new SweepPointsDifferException();
			traceParamList.Add(item);
		}
		public virtual void Add(string det,string mode,double[] trace) {
			var item=new TraceParam(det,mode,trace);
			Add(item);
		}
		public virtual void RemoveAt(int index) {
			traceParamList.RemoveAt(index);
			this.Refresh();
			Refresh();
		}
		public virtual bool Remove(TraceParam item) {
			var result=traceParamList.Remove(item);
			Refresh();
			return result;
		}
		/// <summary>
		/// Unlike Remove and RemoveAt this does not repaint, so cleared traces stay visible until
		/// the next paint.
		/// </summary>
		public virtual void Clear() {
			traceParamList.Clear();
		}
		#endregion
	}
	#endregion
}
