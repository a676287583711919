/*
 * Runs measurements with a spectrum analyzer over a map of cells and shows each cell's traces in
 * ctrace and cmap, keeping instrument settings, area, tag and results in the ZeroData document
 * data. The constructor runs an RY2 check that chooses full mode or a viewer mode without the
 * measure toolbar and settings tab; tsbStart_Click checks again before each run. Start sets up the
 * shared ContSA and clears the result. Each trigger Fire, or the per-second auto-run countdown in
 * trigger_Polling, then calls triggeraction, which sweeps off the UI thread, stores the traces at
 * the current cell and advances it. Window placement and settings are read from XML files in the
 * per-user folder at start-up and first show, and written back on closing.
 */
using DongleIF;
using EmcScan;
using SpectrumAnalyzerInterfaces;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using CYDEVIK.Properties;

namespace CYDEVIK
{
    public partial class FormMain : Form
    {
        #region member
        /// <summary>
        ///     Required designer variable.
        /// </summary>
        private IContainer components = null;
        /// <summary>
        /// Static and handed out by GetMainContSA; tsbStart_Click replaces it with the object from
        /// cinst.GetContSA, so a reference taken earlier still points to the old instance.
        /// </summary>
        private static ClassControlSA ContSA = new ClassControlSA(3);
        /// <summary>
        /// Holds the edited analyzer conditions (SaCond, SaDef); initSaContCond places it inside
        /// cinst, and tsbStart_Click passes it by ref to ZeroSetup.
        /// </summary>
        public ControlSaCondition SaContCond = new ControlSaCondition();
        private MenuStrip ms;
        private ToolStrip ts;
        private ToolStripMenuItem tsmFile;
        private ToolStripMenuItem tsmOpen;
        private ToolStripSeparator tss1;
        private ToolStripMenuItem tsmSave;
        private ToolStripMenuItem tsmSaveAs;
        private ToolStripSeparator tss2;
        private ToolStripMenuItem tsmPrint;
        private ToolStripSeparator tss3;
        private ToolStripMenuItem tsmExit;
        private StatusStrip ss;
        private ToolStripButton tsbStart;
        private ToolStripButton tsbStop;
        private ControlTag ctag;
        private Splitter splTop;
        private ContextMenuStrip cmsFloat;
        private ToolStripMenuItem tsmFloat;
        private ToolStrip tsFloat;
        private ToolStripButton tsbTag;
        private ToolStripMenuItem tsmHide;
        private TabControl tabControl;
        private TabPage tabPage1;
        private TabPage tabPage2;
        private ControlArea carea;
        public SpectrumAnalyzerConfiguration cinst;
        private SplitContainer scView;
        public TraceGraph ctrace;
        private FlowLayoutPanel flpMeasureTime;
        private Label lblTimeout;
        private NumericUpDown numTimeout;
        private Label lblTimeoutUnit;
        private ControlMap cmap;
        private TableLayoutPanel tlpInst;
        private PollingTriggerTimer trigger;
        private ToolStrip tsView;
        private ToolStripButton tsbMaximum;
        private ToolStripProgressBar tspbSweep;
        /// <summary>
        /// Set only in the constructor and true unless RY2.Check and CheckTerm both succeed; in
        /// viewer mode the measure toolbar and settings tab are hidden, and measurement settings
        /// are neither loaded nor saved.
        /// </summary>
        private readonly Boolean isViewer;
        /// <summary>
        /// Id read from RY2 at start-up; tsbStart_Click and tsmVersion_Click compare a fresh
        /// reading against it.
        /// </summary>
        public uint hid = 0;
        private ContextMenuStrip cmsImage;
        private ToolStripMenuItem tmsCopyToClipboad;
        private ToolStripMenuItem tmsSaveAsImage;
        public ToolStripComboBox tscUNIT;
        private ToolStripMenuItem tsmHelp;
        private ToolStripMenuItem tsmVersion;
        private ToolStripMenuItem tsmOpenAppData;
        /// <summary>
        /// Per-user folder ApplicationData\CompanyName\ProductName that holds DEFAULT_CONFIG_FILE
        /// and DEFAULT_APP_FILE.
        /// </summary>
        public String configFolderPath = "";
        private const String DEFAULT_CONFIG_FILE = "TempConfig.xml";
        private const String DEFAULT_APP_FILE = "AppState.xml";

        /// <summary>
        /// Kept so viewer mode and ManageControl can take the settings page out of tabControl and
        /// insert it again later.
        /// </summary>
        private readonly TabPage settingTab;
        private readonly TabPage viewTab;
        private ImageList il;
        private ToolStripMenuItem exportCSVToolStripMenuItem;
        /// <summary>
        /// Current document with instrument parameters, area, tag and measured results; filled by
        /// tsbStart_Click, triggeraction or Open, and written by Save As.
        /// </summary>
        private readonly ZeroData data = new ZeroData();

        /// <summary>
        /// Auto-run clock: tstamp is the last seen DateTime.Now text and tcount the seconds counted
        /// since the last sweep. autoRunState is 0 idle, 1 confirmed, 2 counting down and 3
        /// sweeping. autoRunInterval is the wait in seconds.
        /// </summary>
        private String tstamp;
        private Int32 tcount;
        private Int32 autoRunState;
        private Int32 autoRunInterval;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripButton tsbAutoStart;
        private ToolStripComboBox toolStripComboBox1;
        private ToolStripLabel toolStripLabel1;

        public void FormSaContExe()
        {
            this.InitializeComponent();
        }
        /// <summary>
        /// Places SaContCond at a fixed offset inside cinst, brings it in front of cinst's own
        /// controls and then hands it to cinst; cinst must already exist, so this runs after
        /// InitializeComponent.
        /// </summary>
        private void initSaContCond()
        {
            /* Initialize ControlSaCondition */

            SaContCond.Location = new Point(0, 75);
            cinst.Controls.Add(SaContCond);
            cinst.Size = new Size(200, 450);
            SaContCond.BringToFront();
            /* Initialize SpectrumAnalyzerConfiguration */
            cinst.initSaContCond(this.SaContCond);

        }
        #endregion

        #region constructor
        public FormMain()
        {
            tstamp = DateTime.Now.ToString();

            // The culture is fixed to en-US before InitializeComponent, so ApplyResources picks
            // the en-US resources. Later date and number text also uses one format: the tstamp
            // comparison, the license date, Double.Parse of trace values and the CSV output.
            System.Globalization.CultureInfo ci = new System.Globalization.CultureInfo("en-US");
            System.Threading.Thread.CurrentThread.CurrentCulture = ci;
            System.Threading.Thread.CurrentThread.CurrentUICulture = ci;
            this.InitializeComponent();
            // Any instrument change in cinst drops the measured result and redraws.
            cinst.SaChangeEvent += cinst_SaChangeEvent;

            this.configFolderPath = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            this.configFolderPath += @"\" + Application.CompanyName + @"\" + Application.ProductName;
            // The inner assignment shows tsFloat, and its value true, negated, hides ctag, so the
            // form starts with the tag panel collapsed behind its button.
            this.ctag.Visible = !(this.tsFloat.Visible = true);
            this.tsbTag.Image = this.ctag.Visible ? Resources.Collapse_large : Resources.Expand_large;

            settingTab = this.tabPage1;
            viewTab = this.tabPage2;

            foreach (YUnitType t in YUnit.Types)
            {
                this.tscUNIT.Items.Add(t);
            }
            this.tscUNIT.SelectedIndex = 0;

            initSaContCond();

            // Viewer mode is the default. A present RY2 still records hid, but only a successful
            // CheckTerm leaves viewer mode; a failed one shows a warning.
            this.isViewer = true;

            var dongle = new RY2();

            if (dongle.Check())
            {

                this.hid = dongle.hid;

                if (dongle.CheckTerm())
                {
                    this.isViewer = false;
                }
                else
                {
					Util.ShowMessage(this, Resources.DongleErrorBoot, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
            }
            if (this.isViewer)
            {
                this.ts.Visible = false;
                // Viewer mode only displays opened files, so the start/stop toolbar and the
                // settings page are removed.
                this.tabControl.TabPages.Remove(this.settingTab);

                ContSA.ZeroLogCS("Start Viewer Mode");


            }
            else
            {
                ContSA.ZeroLogCS("Start Normal Mode");
            }

            try
            {
                var wa = Screen.PrimaryScreen.Bounds;
                // Restores the window from AppState.xml; if that fails, the catch only makes sure
                // the folder exists so OnFormClosing can save there.
                var state = ZeroAppState.Load(this.configFolderPath, DEFAULT_APP_FILE);
                var rect = new Rectangle(state.Location, state.Size);
                // A saved minimized state is turned into Normal so the window never opens
                // minimized.
                if (state.WindowState == FormWindowState.Minimized)
                    state.WindowState = FormWindowState.Normal;
                this.WindowState = state.WindowState;
                // The saved rectangle is used only if it lies wholly inside the primary screen.
                // Otherwise the window opens centred at half the screen size, e.g. 960x540 on a
                // 1920x1080 screen.
                if (wa.Contains(rect))
                {
                    this.Location = state.Location;
                    this.Size = state.Size;
                    this.StartPosition = FormStartPosition.Manual;
                }
                else
                {
                    this.Location = Point.Empty;
                    this.Size = new Size(wa.Width / 2, wa.Height / 2);
                    this.StartPosition = FormStartPosition.CenterScreen;
                }
                // FontSize clamps the value and sets Font, which runs OnFontChanged.
                this.FontSize = state.FontSize;
                this.ctag.Height = state.TagHeight;
            }
            catch (Exception ex)
            {
                Debug.Print(ex.Message);
                if (!Directory.Exists(this.configFolderPath))
                    Directory.CreateDirectory(this.configFolderPath);
            }
            this.tsmOpenAppData.Visible = UserLimitation.IsManufacturerMode;

            // This runs after the FontSize assignment, so the fixed width replaces the width
            // measured in OnFontChanged.
            this.tlpInst.Width = 351;
        }
        #endregion

        #region load
        // 起動時の入力ファイル取得
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);

            // Viewer mode skips loading. Otherwise the last session's tag, area and instrument
            // settings are restored from TempConfig.xml.
            if (this.isViewer)
                return;
            try
            {
                var config = ZeroData.Load(this.configFolderPath, DEFAULT_CONFIG_FILE);
                this.ctag.SetTag(config.Tag);
                this.carea.SetArea(config.Area);
                // An instrument block, when present, goes into both cinst and SaContCond.
                // ZeroSetParameter maps it onto SaCond, ZeroSaSettingValue shows those values, and
                // the map's trace combo is built from SaDef.Trcch.
                if (config.Inst != null)
                {
                    this.cinst.SetInstrumentName(config.Inst.Model);
                    this.cinst.SetAddress(config.Inst.Address);
                    SaContCond.tbAddress_SetText(config.Inst.Address);
                    this.cinst.SetParameter(config.Inst);
                    SaContCond.SaCond = cinst.ZeroSetParameter(config.Inst, SaContCond.SaCond);

                    SaContCond.ZeroSaSettingValue(SaContCond.SaCond);

                    this.numTimeout.Value = config.Inst.Timeout;
                    cmap.InitTraceCombo(SaContCond.SaDef.Trcch);
                }
            }
            catch (Exception ex)
            {
                Util.ShowMessage(this, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                // After a load failure the model selector is matched to whatever instrument cinst
                // already shows.
                SaContCond.cbModel_SASelect(cinst.GetInstrumentName());
            }
            if (!Directory.Exists(this.configFolderPath))
                Directory.CreateDirectory(Application.UserAppDataPath);

            // Preselects the third interval entry; autoRunInterval stays 0 until
            // tsbAutoStart_Click reads the combo.
            this.toolStripComboBox1.SelectedIndex = 2;
            this.toolStripComboBox1.Enabled = true;
            autoRunInterval = 0;
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // A running measurement is stopped first so the instrument connection is closed before
            // the form goes away.
            if (this.tsbStop.Enabled)
                this.tsbStop.PerformClick();
            // A minimized form does not report its normal bounds, so it is restored before
            // Location and Size are saved.
            if (this.WindowState == FormWindowState.Minimized)
                this.WindowState = FormWindowState.Normal;

            ZeroAppState app = new ZeroAppState();
            var config = new ZeroData();
            try
            {
                app.WindowState = this.WindowState;
                app.Location = this.Location;
                app.Size = this.Size;
                app.FontSize = (Int32)this.Font.Size;
                app.TagHeight = this.ctag.Height;
                app.Save(this.configFolderPath, DEFAULT_APP_FILE);
                // This return leaves before the measurement settings are built, so a viewer
                // session never writes TempConfig.xml.
                if (this.isViewer)
                    return;
                config.Tag = this.ctag.GetTag();
                config.Area = this.carea.GetArea();
                // Settings are rebuilt from SaCond2 through cinst, then timeout, model and address
                // are added; any failure is shown and closing continues.
                config.Inst = ZeroSAP.From(cinst.ZeroGetParameter(SaContCond.SaCond2));
                config.Inst.Timeout = (UInt16)this.numTimeout.Value;
                config.Inst.Model = cinst.GetInstrumentName();
                config.Inst.Address = cinst.GetAddress();
                config.Save(this.configFolderPath, DEFAULT_CONFIG_FILE);
            }
            catch (Exception ex)
            {
                Util.ShowMessage(this, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// key event
        /// </summary>
        /// <param name="e"></param>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            // KeyPreview is set, so the form sees keys before child controls. Arrows move the map
            // cell only on the view tab, with no sweep running, the trace configuration closed and
            // the map scale not being edited.
            var isView = this.tabControl.SelectedTab?.Name == "tabPage2";

            if (!this.tspbSweep.Visible && isView && !this.ctrace.IsOpenConfig && !this.cmap.IsEdittingScale)
            {
                var row = this.cmap.CurrentRow;
                var col = this.cmap.CurrentCol;

                switch (e.KeyCode)
                {
                    case Keys.Up: row--; break;
                    case Keys.Down: row++; break;
                    case Keys.Left: col--; break;
                    case Keys.Right: col++; break;
                    // Keys other than arrows go to the base handler unchanged.
                    default:
                        base.OnKeyDown(e);
                        return;
                }

                try
                {
                    // Handled is set before the move, so the arrow is consumed even when
                    // SetCurrentCell throws; that exception is dropped.
                    e.Handled = true;
                    this.cmap.SetCurrentCell(row, col);
                }
                catch (Exception)
                {
                }
            }
            else
            {
                base.OnKeyDown(e);
            }
        }

        /// <summary>
        /// fontchanged event
        /// ToolStripのサイズ調整
        /// </summary>
        /// <param name="e"></param>
        protected override void OnFontChanged(EventArgs e)
        {
            // Sizes the instrument panel to the width of 32 'm' characters in the new font, so the
            // panel follows FontSize.
            using (var g = this.CreateGraphics())
            {
                var ch = new Func<String, Int32>(s => (Int32)g.MeasureString(s, this.Font).Width);
                var str = String.Empty;
                for (var i = 0; i < 32; i++)
                {
                    str += "m";
                }
                this.tlpInst.Width = ch(str);
            }
            base.OnFontChanged(e);
        }
        #endregion

        /// <summary>
        /// Accessors for other code; GetMainContSA returns whichever instance tsbStart_Click last
        /// stored.
        /// </summary>
        public ClassControlSA GetMainContSA() { return ContSA; }
        public ControlSaCondition GetMainSaContCond() { return SaContCond; }

        #region file event
        private void tsmExit_Click(Object sender, EventArgs e)
        {
            this.Close();
        }

        private void tsmOpen_Click(Object sender, EventArgs e)
        {
            Util.Show<OpenFileDialog>(this, Util.FILE_FILTER_XML, path =>
            {
                // The opened file replaces the current document. data copies it, the unit combo
                // follows the file's UNIT or the default, and tag, area, instrument settings,
                // trace parameters and map scale come from the file before the view tab is
                // selected.
                var config = ZeroData.Load(path);
                this.data.CopyFrom(config);

                this.tscUNIT.SelectedItem = YUnit.ParseOrDefault(config?.Inst?.UNIT);

                this.ctag.SetTag(config.Tag);
                this.carea.SetArea(config.Area);
                // A file saved before any measurement has no instrument block.
                if (config.Inst != null)
                {
                    this.cinst.SetInstrumentName(config.Inst.Model);
                    this.cinst.SetAddress(config.Inst.Address);
                    SaContCond.SaCond = cinst.ZeroSetParameter(config.Inst, SaContCond.SaCond);
                    this.numTimeout.Value = config.Inst.Timeout;
                    this.ctrace.Param = config.Inst;
                    this.cmap.InitTraceCombo(SaContCond.SaDef.Trcch);
                }
                // The map takes the file's area even when the instrument block is absent; only the
                // scale needs that block.
                this.cmap.SetArea(config.Area);
                if (config.Inst != null) this.cmap.SetScale(config.Inst.REF);
                this.tabControl.SelectedTab = this.viewTab;
            });
        }

        private void tsmOpenAppData_Click(Object sender, EventArgs e)
        {
            // Opens Application.UserAppDataPath, which is not configFolderPath; the menu item is
            // visible only in manufacturer mode.
            Process.Start(Application.UserAppDataPath);
        }

        private void tsmSaveAs_Click(Object sender, EventArgs e)
        {
            Util.Show<SaveFileDialog>(this, Util.FILE_FILTER_XML, path =>
            {
                // Only the tag is refreshed from the UI; instrument settings and results are saved
                // as Start, a sweep or Open last left them.
                this.data.Tag = this.ctag.GetTag();
                data.Save(path);
            });
        }
        #endregion
        #region help event
        private void tsmVersion_Click(Object sender, EventArgs e)
        {
            var dongle = new RY2();
            var rv = "  Ver " + Application.ProductVersion + "\r\n\r\n";
            // The HWID and expiry lines appear only when an RY2 is present and its hid matches the
            // one read at start-up.
            if (dongle.Check() && (hid == dongle.hid))
            {
                rv += "HWID is " + hid + ".\r\n";
                if (dongle.CheckTerm())
                {
                    String logicalTerm = dongle.license;
                    // The first ten characters of the license text are parsed as a date in the
                    // en-US culture. Dates closer than 366 + DGLMaxTerm days are printed, and
                    // later ones show None; e.g. with DGLMaxTerm 0, a date 400 days ahead shows
                    // None.
                    logicalTerm = logicalTerm.Substring(0, 10);
                    var parseDate = DateTime.Parse(logicalTerm);
                    var nowDate = DateTime.Now;
                    TimeSpan span = parseDate - nowDate;

                    if (span.Days < (366 + dongle.DGLMaxTerm))
                        rv += "Expiration date is " + logicalTerm + ".\r\n";
                    else
                        rv += "Expiration date is None.\r\n";
                }
                else
                {
                    rv += "The license expiration date has already passed.\r\n";
                }
            }
            MessageBox.Show(this, Application.CompanyName + "\r\n" + rv, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        #endregion
        #region image event
        private void tmsCopyToClipboad_Click(Object sender, EventArgs e)
        {
            // Not disposed: Mono's clipboard reads the image only when another program pastes.
            Clipboard.SetImage(this.getControlImage(this.cmsImage.SourceControl));
        }
        private void tmsSaveAsImage_Click(Object sender, EventArgs e)
        {
            using (var image = this.getControlImage(this.cmsImage.SourceControl))
            {
                Util.SaveImage(this, image);
            }
        }

        /// <summary>
        /// Returns a new bitmap of the control as it is drawn; the caller owns it, and Save As
        /// Image disposes it after saving.
        /// </summary>
        private Image getControlImage(Control target)
        {
            var size = target.Size;

            var image = new Bitmap(size.Width, size.Height);
            target.DrawToBitmap(image, new Rectangle(Point.Empty, size));
            return image;
        }
        #endregion
        #region float event
        private void tsFloatButton_Click(Object sender, EventArgs e)
        {
            // Toggles ctag and shows Collapse when the panel becomes visible, Expand when it is
            // hidden.
            this.tsbTag.Image = (this.ctag.Visible = !this.ctag.Visible) ? Resources.Collapse_large : Resources.Expand_large;
        }
        private void tsmHide_Click(Object sender, EventArgs e)
        {
            // The assignment evaluates to false, so ctag is hidden and the button always shows
            // Expand.
            this.tsbTag.Image = (this.ctag.Visible = false) ? Resources.Collapse_large : Resources.Expand_large;
        }
        private void tsmFloat_Click(Object sender, EventArgs e)
        {
            // SourceControl is the control the float menu was opened on; only ctag has a partner
            // button, so any other source does nothing.
            var target = this.cmsFloat.SourceControl;
            var btn = this.GetPartnerButton(target);
            if (btn == null)
            {
                return;
            }
            this.FloatControl(target, btn.Text);
        }

        private ToolStripButton GetPartnerButton(Control source)
        {
            ToolStripButton rv = null;
            if (source == this.ctag)
            {
                rv = this.tsbTag;
            }
            return rv;
        }

        private Form floatingWindow;
        private void FloatControl(Control target, String text)
        {
            // Only one control floats at a time; further requests are ignored while the window is
            // open.
            if (this.floatingWindow != null)
            {
                return;
            }

            var parent = target.Parent;
            // Remembers the sibling just before target in the parent's z-order, and target's Dock,
            // so closing can reinsert it where docking lays it out the same. For example, ctag at
            // index 2 after splTop at index 1 goes back to index 2.
            var after = parent.Controls[parent.Controls.GetChildIndex(target) - 1];
            var ds = target.Dock;

            var form = new Form();
            this.floatingWindow = form;

            form.Text = text;
            form.ShowIcon = false;
            form.MinimizeBox = false;
            form.ClientSize = target.Size;
            // Adding target to the new form takes it out of parent; inside the window it fills the
            // client area and has no float menu.
            form.Controls.Add(target);

            target.Dock = DockStyle.Fill;
            target.ContextMenuStrip = null;

            form.FormClosing += (sender, e) =>
            {
                // The sibling's index is read when the window closes, so siblings moved in the
                // meantime are respected.
                var index = parent.Controls.GetChildIndex(after);
                target.Dock = ds;
                target.ContextMenuStrip = this.cmsFloat;
                parent.Controls.Add(target);
                parent.Controls.SetChildIndex(target, index + 1);

                this.floatingWindow = null;
                this.tsFloat.Visible = true;
            };

            form.Show(parent);
            // The float toolbar stays hidden while a control floats; FormClosing shows it again.
            this.tsFloat.Visible = false;
        }

        private Form floatingSA;
        private void tsbMaximum_CheckedChanged(Object sender, EventArgs e)
        {
            // Any floating tag window is closed first, so ctag is back in the main form before its
            // visibility is set below.
            if (this.floatingWindow != null)
            {
                this.floatingWindow.Close();
            }

            // Each float-bar button that reports Visible is pressed once, toggling ctag before the
            // check state sets its visibility.
            foreach (ToolStripItem item in this.tsFloat.Items)
            {
                if (item.Visible)
                    item.PerformClick();
            }

            var check = this.tsbMaximum.Checked;
            // While maximized, the menu, tag panel and measure toolbar are hidden.
            this.ctag.Visible = this.ms.Visible = !check;
            // The measure toolbar comes back only outside viewer mode.
            this.ts.Visible = !check && !this.isViewer;

            if (this.floatingSA != null)
            {
                this.floatingSA.Close();
            }

            if (check)
            {
                // ctrace moves into a fixed-position window. The ClientSize taken from the graph
                // is replaced by Size 300x300, placed 100 px from the right and bottom screen
                // edges, e.g. at (1520, 680) on a 1920x1080 screen.
                var source = this.ctrace;
                var parent = source.Parent;

                source.ContextMenuStrip = null;

                var form = new Form();
                this.floatingSA = form;

                form.Text = "Spectrum Analyzer";
                form.ShowIcon = false;
                form.ControlBox = false;
                form.ClientSize = source.Size;
                form.Controls.Add(source);
                form.StartPosition = FormStartPosition.Manual;
                form.Size = new Size(300, 300);
                form.Location = new Point(Screen.PrimaryScreen.Bounds.Width - form.Width - 100, Screen.PrimaryScreen.Bounds.Height - form.Height - 100);

                // Closing puts ctrace back in its old parent still without a context menu; the
                // else branch restores cmsImage when the button is unchecked.
                form.FormClosing += (sender, e) =>
                {
                    parent.Controls.Add(source);
                    source.ContextMenuStrip = null;

                    this.floatingSA = null;
                };

                form.Show(parent);
            }
            else
            {
                this.ctrace.ContextMenuStrip = this.cmsImage;
            }
            // Zero gives cmap the whole split while maximized; otherwise the split is halved.
            this.scView.SplitterDistance = check ? 0 : this.scView.Width / 2;
        }
        #endregion

        #region measure event
        private void tsbAutoStart_Click(object sender, EventArgs e)
        {
            // The countdown is reset before asking. State 1 lets tsbStart_Click move to 2 only if
            // the start succeeds.
            tstamp = DateTime.Now.ToString();
            tcount = 0;
            if (DialogResult.OK != Util.ShowMessage(this, "Are you sure you want to run in automatic run mode?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question))
                return;
            autoRunState = 1;
            if (this.toolStripComboBox1.SelectedIndex < 0)
                this.toolStripComboBox1.SelectedIndex = this.toolStripComboBox1.Items.Count - 1;
            // The interval is the selected combo text as an integer; with no selection the last
            // entry is used.
            autoRunInterval = int.Parse(this.toolStripComboBox1.SelectedItem.ToString());
            this.tsbStart.PerformClick();

        }

        private void tsbStart_Click(Object sender, EventArgs e)
        {
            // A missing RY2, or one whose hid differs from start-up, closes the application.
            var dongle = new DongleIF.RY2();
            if (dongle.Check())
            {
                if (this.hid != dongle.hid)
                {
					Util.ShowMessage(this, Resources.ConfigurationNoDongle + " #1", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    this.Close();
                    return;
                }
            }
            else
            {
				Util.ShowMessage(this, Resources.ConfigurationNoDongle + " #2", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                this.Close();
                return;
            }

            // Each refusal resets autoRunState so a pending auto-run never starts counting.
            if (!this.carea.ValidateConfiguration())
            {
                this.autoRunState = 0;
                return;
            }
            if (DialogResult.OK != Util.ShowMessage(this, Resources.AskDataUpdate, MessageBoxButtons.OKCancel, MessageBoxIcon.Question))
            {
                this.autoRunState = 0;
                return;
            }
            ClassSaParameter parameter = this.SaContCond.SaCond;
            // An empty start frequency means there are no usable conditions, and the start is
            // abandoned without a message.
            if (parameter.FreqStart == "")
            {
                autoRunState = 0;
                return;
            }
            ContSA.ZeroLogCS("tsbStart_Click====");
            ContSA.ZeroLogCS(" ( SA is " + parameter.SaName + " )");


            // Controls switch to measuring before the instrument is opened, so the error paths
            // below can restore them by clicking Stop, which is now enabled.
            this.ManageControl(true);
            this.cinst.GetInstrument();
            String address = this.cinst.GetAddress();
            var param = this.cinst.ZeroGetParameter(parameter);
            // The shared ContSA becomes cinst's object and gets the current conditions;
            // InterfaceType and Addr are cleared, and the address goes to ZeroOpen instead.
            ContSA = this.cinst.GetContSA();
            ContSA.SaCond = parameter;
            ContSA.saDefine = SaContCond.SaDef;
            ContSA.saParameter = parameter;
            ContSA.LiveMode = ContSA.saDefine.LIVEDEF;
            ContSA.saParameter.InterfaceType = null;
            ContSA.saParameter.Addr = null;
            decimal rv;

            try
            {
                ContSA.ZeroOpen(address);
                ContSA.ZeroSetup(ref this.SaContCond);
                param = this.cinst.ZeroGetParameter(SaContCond.SaCond);
            }
            catch (QueryException ex)
            {
                // After a query error, OK continues with param as read before setup and Cancel
                // stops; any other error stops.
                var rv1 = Util.ShowMessage(this, ex.Message, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation);
                if (rv1 == DialogResult.Cancel)
                {
                    this.tsbStop.PerformClick();
                    return;
                }
            }
            catch (Exception ex)
            {
                Util.ShowMessage(this, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                this.tsbStop.PerformClick();
                return;
            }
            // A new run clears the stored result and takes unit, trace parameters and area from
            // the current settings.
            this.tscUNIT.SelectedItem = YUnit.ParseOrDefault(param?.UNIT);
            this.ctrace.Clear();
            this.ctrace.Param = param;
            this.data.Inst = ZeroSAP.From(param);
            this.data.Inst.Address = address;
            this.data.Inst.Model = ContSA.SaName;
            this.data.Result = new ZeroResult();
            this.cmap.SetArea(this.data.Area = this.carea.GetArea());
            // The map scale starts at SaDef.Ref.Def; unparsable text gives 0, because TryParse
            // sets rv to 0.
            decimal.TryParse(ContSA.SaDef.Ref.Def, out rv);
            this.cmap.SetScale(rv);
            this.cmap.InitTraceCombo(SaContCond.SaDef.Trcch);
            // Only a start that got this far lets auto-run begin counting.
            if (autoRunState == 1)
                this.autoRunState = 2;
        }

        private void tsbStop_Click(Object sender, EventArgs e)
        {
            // Clearing autoRunState also ends auto-run; close errors are shown, but the controls
            // are still restored.
            this.autoRunState = 0;
            try
            {
                ContSA.Close();
            }
            catch (Exception ex)
            {
                Util.ShowMessage(this, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            this.ManageControl(false);
            ContSA.ZeroLogCS("tsbStop_Click====");
        }
        #endregion
        #region polling parameter event
        private void trigger_Polling(Object sender, PollingEventArgs e)
        {
            // Reports a left-button press without Shift as the trigger's target state.
            var shift = (ModifierKeys & Keys.Shift) == Keys.Shift;
            e.TargetState = (Control.MouseButtons & MouseButtons.Left) == MouseButtons.Left && !shift;

            // DateTime.Now text changes once a second in en-US format, so tcount counts seconds
            // while no sweep runs. With interval 5, the sweep fires after a long beep on tick 6.
            // Ticks 2 to 5 give short beeps and tick 1 is silent.
            if (autoRunState == 2)
            {

                String curr = DateTime.Now.ToString();
                if (tstamp != curr && (this.tspbSweep.Visible == false))
                {
                    tcount++;
                    tstamp = curr;
                    if ((autoRunState == 2) && (tcount > autoRunInterval))
                    {
                        this.tsbStop.Enabled = true;
                        this.tspbSweep.Visible = false;
                        tcount = 0;
                        // State 3 stops the counting until triggeraction sets the state back to 2
                        // or 0.
                        autoRunState = 3;
                        Console.Beep(3000, 1000);
                        this.triggeraction();
                    }
                    else if (tcount != 1)
                    {
                        Console.Beep(3000, 300);
                    }
                }
            }
        }
        #endregion
        #region fire event
        private void trigger_Fire(Object sender, EventArgs e)
        {
            // Starts a sweep only while measuring and when none is running; the progress bar's
            // visibility serves as the busy flag.
            if (this.tsbStop.Enabled && this.tspbSweep.Visible == false)
            {
                this.triggeraction();
            }
        }
        #endregion
        #region control event
        private void cmap_SelectionChanged(Object sender, EventArgs e)
        {
            this.updateGUI();
        }
        private void ctrace_Changed(object sender, SaDisplayEventArgs e)
        {
            this.updateGUI();
        }
        private void cinst_SaChangeEvent(object sender)
        {
            // Results measured under the old settings are dropped.
            this.data.Result = new ZeroResult();
            this.updateGUI();
        }
        #endregion
        #region SA event
        private void tscUNIT_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.ctrace.LevelUnit = (YUnitType)this.tscUNIT.SelectedItem;
            this.updateGUI();
        }
        #endregion

        #region method
        /// <summary>
        /// コントロールの有効無効を設定する。タブで全測定のときは一部のボタンを無効にする
        /// </summary>
        /// <param name="underTest"></param>
        private void ManageControl(Boolean underTest)
        {
            // During a test the file commands and both start buttons are disabled, and only Stop
            // is enabled.
            Array.ForEach(new ToolStripItem[] { this.tsmOpen, this.tsmSave, this.tsmSaveAs, this.tsmPrint }, item =>
            {
                item.Enabled = !underTest;
            });

            this.tsbStart.Enabled = !underTest;
            this.tsbStop.Enabled = underTest;
            this.tsbAutoStart.Enabled = !underTest;
            this.toolStripComboBox1.Enabled = !underTest;
            if (underTest)
            {
                // The view is selected first: Mono shows no page when the selected one is removed,
                // and after an insert it shows the view under the new tab's header.
                this.tabControl.SelectedTab = this.viewTab;
                if (this.tabControl.TabPages.Contains(this.settingTab))
                    this.tabControl.TabPages.Remove(this.settingTab);
            }
            else
            {
                if (!this.tabControl.TabPages.Contains(this.settingTab))
                    this.tabControl.TabPages.Insert(0, this.settingTab);
                this.tabControl.SelectedTab = this.viewTab;

            }
        }

        private void carea_Load(object sender, EventArgs e)
        {

        }

        private void exportCSVToolStripMenuItem_Click(Object sender, EventArgs e)
        {

            var d = this.data;
            var result = d.Result;
            // Exports only the current cell and layer; with no result, or no spectra there, it
            // returns.
            if (result == null)
                return;

            var r = this.cmap.CurrentRow;
            var c = this.cmap.CurrentCol;
            var l = this.cmap.CurrentLayer;
            var spectrums = result[l, r, c];
            // A cell with no measured spectra yet has nothing to export.
            if (!spectrums.Any())
                return;
            SaveFileDialog the_dialog = new SaveFileDialog();
            the_dialog.Filter = Util.FILE_FILTER_CSV;
            the_dialog.RestoreDirectory = true;

            if (the_dialog.ShowDialog() == DialogResult.OK)
            {
                var rmax = this.data.Area.Rows;
                var cmax = this.data.Area.Columns;
                Encoding enc = Encoding.ASCII;
                using (StreamWriter writer = new StreamWriter(the_dialog.FileName, false, enc))
                {
                    // Two header lines give the cell, the layer and the frequency span; a column
                    // header then lists the chosen traces.
                    writer.WriteLine("The Spectrum at Position (" + r.ToString() + " " + c.ToString() + ") " + l);
                    writer.WriteLine("Frequency from " + this.data.Inst.FreqSTAR.ToString() + "-" + this.data.Inst.FreqSTOP.ToString() + "[Hz]");

                    Spectrum[] wk = spectrums.ToArray();
                    var line = "Freq,";
                    var trace_array = new Boolean[6];
                    // A trace is exported when its graph checkbox is set, or every trace when none
                    // is checked; trace_array keeps the choice per spectrum index so header and
                    // rows match.
                    for (Int32 t = 0; t < spectrums.Count(); t++)
                    {
                        trace_array[t] = this.ctrace.readSpectrumCheckBox(t);
                        if (this.ctrace.getSpectrumCheckBoxNum() == 0)
                            trace_array[t] = true;
                        if (trace_array[t] == true)
                        {
                            line += "Trace#" + wk[t].Trace.ToString() + ",";
                        }
                    }
                    writer.WriteLine(line);
                    // Frequency step is the span divided by one less than the point count, e.g. 0 to 1000 Hz
                    // with 11 points gives 100 Hz steps from the start to the stop frequency.
                    var df = (this.data.Inst.FreqSTOP - this.data.Inst.FreqSTAR) / (this.data.Inst.PTS - 1);
                    for (Int32 idx = 0; idx < this.data.Inst.PTS; idx++)
                    {
                        // Each row holds the point's frequency and each chosen trace's value at
                        // that index, with two decimals and a trailing comma.
                        line = (this.data.Inst.FreqSTAR + (df * idx)).ToString("F") + ",";
                        for (Int32 t = 0; t < spectrums.Count(); t++)
                        {
                            if (trace_array[t] == true)
                            {
                                line += wk[t].Values[idx].ToString("F") + ",";
                            }
                        }
                        writer.WriteLine(line);
                    }
                    writer.Close();
                }

                the_dialog.Dispose();

            }
        }
        private async void triggeraction()
        {
            // The visible progress bar marks a running sweep; trigger_Fire, trigger_Polling and
            // OnKeyDown hold off while it shows.
            tspbSweep.Visible = true;
            var traces = new Dictionary<UInt16, String>();
            var detlist = new List<String>();
            var modlist = new List<String>();
            Exception error = null;

            // Instrument I/O runs on a pool thread; its exception is kept in error and reported on
            // the UI thread after the await.
            await Task.Run(() =>
            {
                try
                {
                    // Reopens with the saved address when the connection is closed.
                    if (!ContSA.IsOpen)
                        ContSA.ZeroOpen(this.data.Inst.Address);

                    ContSA.Sweep();
                    ContSA.ZeroAbortSA();

                    int n = 0;
                    var buf = "";
                    String[] arr_mod = ContSA.saParameter.TraceModeCode;
                    String[] arr_det = ContSA.saParameter.DetectorCode;
                    // With several trace channels, trace n+1 is read for each mode code that is
                    // not TrcBlank and has n at most Trcch. E.g. Trcch 3 with codes A, blank, B,
                    // C, D reads traces 1, 3 and 4 into keys 0, 2 and 3. Otherwise only trace 1 is
                    // read into key 0.
                    if (ContSA.SaDef.Trcch != 0)
                    {
                        foreach (String s1 in arr_mod)
                        {
                            detlist.Add(arr_det[n]);
                            modlist.Add(arr_mod[n]);
                            if ((s1 != ContSA.SaDef.TrcBlank) && n <= ContSA.SaDef.Trcch)
                            {
                                ContSA.ZeroLogCS("triggeraction(GetTraceN):" + n.ToString());
                                ContSA.GetTrace(ref buf, n + 1);
                                traces[(UInt16)n] = buf;
                            }
                            n++;
                        }
                    }
                    else
                    {
                        detlist.Add(arr_det[0]);
                        modlist.Add(arr_mod[0]);
                        ContSA.ZeroLogCS("triggeraction(GetTrace1)");
                        ContSA.GetTrace(ref buf);
                        traces[0] = buf;
                    }

                }
                catch (Exception ex)
                {
                    error = ex;
                }
            });
            // The form may have closed during the sweep; nothing is touched then.
            if (this.IsDisposed)
                return;
            this.tspbSweep.Visible = false;
            // If Stop was pressed meanwhile, the sweep's data is discarded.
            if (!this.tsbStop.Enabled)
                return;

            if (error != null)
            {
                Util.ShowMessage(this, error.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            var detArray = detlist.ToArray();
            var modArray = modlist.ToArray();
            foreach (var t in traces)
            {
                // Each trace text is stored at the current layer and cell under the 1-based trace
                // number key+1.
                this.data.Result.Set(new Spectrum(
                    this.cmap.CurrentLayer, (UInt16)(t.Key + 1),
                    this.cmap.CurrentRow, this.cmap.CurrentCol,
                    t.Value
                    ));
            }

            this.ctrace.Clear();
            foreach (var t in traces)
            {
                try
                {
                    // For display, the comma-separated text is parsed into doubles, with detector
                    // and mode chosen by the 0-based key. A parse failure is shown after the loop,
                    // and the cell is not advanced.
                    this.ctrace.Add(this.data.Inst.DET[t.Key], this.data.Inst.MODE[t.Key],
                        Array.ConvertAll(t.Value.Split(new Char[] { ',' }), s => Double.Parse(s)));
                }
                catch (Exception ex)
                {
                    error = ex;
                }
            }

            if (error != null)
            {
                Util.ShowMessage(this, error.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            this.ctrace.Refresh();
            // Blocks the UI thread for half a second after drawing before moving to the next cell.
            Thread.Sleep(500);
            // When IncrementCell returns true, the map is reset to its first cell, and a running
            // auto-run ends with Stop, beeps and a message. Otherwise auto-run goes back to
            // counting.
            if (this.cmap.IncrementCell())
            {
                this.cmap.ResetCell();
                if (this.autoRunState != 0)
                {
                    this.tsbStop.PerformClick();
                    Console.Beep(3000, 100); Console.Beep(100, 100); Console.Beep(3000, 100); Console.Beep(100, 100); Console.Beep(3000, 100);
                    Util.ShowMessage(this, "AutoExec has completed.", MessageBoxButtons.OK, MessageBoxIcon.Question);
                }
                this.autoRunState = 0;
            }
            else
            {
                if (this.autoRunState != 0)
                    this.autoRunState = 2;
            }
        }

        /// <summary>
        /// Redraws the graph from the stored spectra at the current cell, then rebuilds the map.
        /// With no result it returns at once; with no area the graph is drawn and the map stays as
        /// it was.
        /// </summary>
        private void updateGUI()
        {

            var d = this.data;
            var result = d.Result;
            if (result == null)
                return;

            var r = this.cmap.CurrentRow;
            var c = this.cmap.CurrentCol;
            var l = this.cmap.CurrentLayer;
            this.ctrace.Clear();
            var i = d.Inst;
            var det = i?.DET;
            var mod = i?.MODE;
            var spectrums = result[l, r, c];
            if (spectrums != null && mod != null && det != null)
            {
                foreach (var s in spectrums)
                {
                    // Spectrum trace numbers are 1-based, while DET and MODE are indexed from 0.
                    var mod2 = mod[(Int32)s.Trace - 1];
                    var det2 = det[(Int32)s.Trace - 1];
                    this.ctrace.Add(det2,mod2,s.Values);
                }
            }
            this.ctrace.Refresh();
            this.ctrace.configControlOff();

            var a = d.Area;
            if (a == null)
                return;
            
            // Map values come from the current layer and trace, between the graph's zone indexes.
            // The last argument is the selected unit minus the data's unit, computed at run time
            // through dynamic.
            this.cmap.SetMap(result.ToMap(l, this.cmap.CurrentTrace, a.Rows, a.Columns, (UInt32)this.ctrace.ZoneStarIndex, (UInt32)this.ctrace.ZoneStopIndex, ((dynamic)this.tscUNIT.SelectedItem - (dynamic)YUnit.ParseOrDefault( d?.Inst?.UNIT))));	//参照レベル;

        }

        #endregion

        /// <summary>
        /// Disposes the designer container, which owns cmsImage, cmsFloat and il, then the form
        /// itself.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void SetFontSize(bool smaller)
        {
		}

		/// <summary>
		/// Holds the last clamped value; OnFormClosing saves Font.Size instead.
		/// </summary>
		private Int32 _fontSize = 1;
		/// <summary>
		/// Clamped to 9..18, so 20 becomes 18 and 5 becomes 9. Setting it replaces Font with the
		/// same family at that size, which raises OnFontChanged.
		/// </summary>
		private Int32 FontSize {
			get {
				return this._fontSize;
			}
			set {
				if (value < 9)
					value = 9;
				else if (18 < value)
					value = 18;
				this._fontSize = value;
				this.Font = new Font(this.Font.FontFamily, value);
            }
		}

		#region initalize
		/// <summary>
		///     Required method for Designer support - do not modify
		///     the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
        {
			#region components
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
			this.scView = new System.Windows.Forms.SplitContainer();
			this.ctrace = new SpectrumAnalyzerInterfaces.TraceGraph();
			this.cmsImage = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.tmsCopyToClipboad = new System.Windows.Forms.ToolStripMenuItem();
			this.tmsSaveAsImage = new System.Windows.Forms.ToolStripMenuItem();
			this.exportCSVToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.cmap = new CYDEVIK.ControlMap();
			this.ms = new System.Windows.Forms.MenuStrip();
			this.tsmFile = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmOpen = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmOpenAppData = new System.Windows.Forms.ToolStripMenuItem();
			this.tss1 = new System.Windows.Forms.ToolStripSeparator();
			this.tsmSave = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmSaveAs = new System.Windows.Forms.ToolStripMenuItem();
			this.tss2 = new System.Windows.Forms.ToolStripSeparator();
			this.tsmPrint = new System.Windows.Forms.ToolStripMenuItem();
			this.tss3 = new System.Windows.Forms.ToolStripSeparator();
			this.tsmExit = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmHelp = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmVersion = new System.Windows.Forms.ToolStripMenuItem();
			this.ts = new System.Windows.Forms.ToolStrip();
			this.tsbStart = new System.Windows.Forms.ToolStripButton();
			this.tsbStop = new System.Windows.Forms.ToolStripButton();
			this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.toolStripComboBox1 = new System.Windows.Forms.ToolStripComboBox();
			this.toolStripLabel1 = new System.Windows.Forms.ToolStripLabel();
			this.tsbAutoStart = new System.Windows.Forms.ToolStripButton();
			this.ss = new System.Windows.Forms.StatusStrip();
			this.splTop = new System.Windows.Forms.Splitter();
			this.cmsFloat = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.tsmFloat = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmHide = new System.Windows.Forms.ToolStripMenuItem();
			this.tsFloat = new System.Windows.Forms.ToolStrip();
			this.tsbTag = new System.Windows.Forms.ToolStripButton();
			this.tabControl = new System.Windows.Forms.TabControl();
			this.tabPage1 = new System.Windows.Forms.TabPage();
			this.carea = new CYDEVIK.ControlArea();
			this.tlpInst = new System.Windows.Forms.TableLayoutPanel();
			this.cinst = new global::SpectrumAnalyzerInterfaces.SpectrumAnalyzerConfiguration();
			this.flpMeasureTime = new System.Windows.Forms.FlowLayoutPanel();
			this.lblTimeout = new System.Windows.Forms.Label();
			this.numTimeout = new System.Windows.Forms.NumericUpDown();
			this.lblTimeoutUnit = new System.Windows.Forms.Label();
			this.tabPage2 = new System.Windows.Forms.TabPage();
			this.tsView = new System.Windows.Forms.ToolStrip();
			this.tsbMaximum = new System.Windows.Forms.ToolStripButton();
			this.tspbSweep = new System.Windows.Forms.ToolStripProgressBar();
			this.tscUNIT = new System.Windows.Forms.ToolStripComboBox();
			this.il = new System.Windows.Forms.ImageList(this.components);
			this.ctag = new CYDEVIK.ControlTag();
			this.trigger = new CYDEVIK.PollingTriggerTimer();
			this.scView.Panel1.SuspendLayout();
			this.scView.Panel2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.scView)).BeginInit();
			this.scView.SuspendLayout();
			this.cmsImage.SuspendLayout();
			this.ms.SuspendLayout();
			this.ts.SuspendLayout();
			this.cmsFloat.SuspendLayout();
			this.tsFloat.SuspendLayout();
			this.tabControl.SuspendLayout();
			this.tabPage1.SuspendLayout();
			this.tlpInst.SuspendLayout();
			this.flpMeasureTime.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numTimeout)).BeginInit();
			this.tabPage2.SuspendLayout();
			this.tsView.SuspendLayout();
			this.SuspendLayout();
			#endregion

			#region
			// 
			// scView
			// 
			resources.ApplyResources(this.scView, "scView");
			this.scView.Name = "scView";
			// 
			// scView.Panel1
			// 
			this.scView.Panel1.Controls.Add(this.ctrace);
			// 
			// scView.Panel2
			// 
			this.scView.Panel2.Controls.Add(this.cmap);
			// 
			// ctrace
			// 
			this.ctrace.BackColor = System.Drawing.Color.Black;
			this.ctrace.ContextMenuStrip = this.cmsImage;
			this.ctrace.Div = 10M;
			resources.ApplyResources(this.ctrace, "ctrace");
			this.ctrace.ForeColor = System.Drawing.Color.White;
			this.ctrace.LevelUnit = global::SpectrumAnalyzerInterfaces.YUnitType.dBm;
			this.ctrace.Name = "ctrace";
			this.ctrace.Param = null;
			this.ctrace.Ref = 0M;
			this.ctrace.Changed += new global::SpectrumAnalyzerInterfaces.SaDisplayEventHandler(this.ctrace_Changed);
			// 
			// cmsImage
			// 
			this.cmsImage.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tmsCopyToClipboad,
            this.tmsSaveAsImage,
			this.exportCSVToolStripMenuItem});
			this.cmsImage.Name = "cmsImage";
			resources.ApplyResources(this.cmsImage, "cmsImage");
			// 
			// tmsCopyToClipboad
			// 
			this.tmsCopyToClipboad.Name = "tmsCopyToClipboad";
			resources.ApplyResources(this.tmsCopyToClipboad, "tmsCopyToClipboad");
			this.tmsCopyToClipboad.Click += new System.EventHandler(this.tmsCopyToClipboad_Click);
			// 
			// tmsSaveAsImage
			// 
			this.tmsSaveAsImage.Name = "tmsSaveAsImage";
			resources.ApplyResources(this.tmsSaveAsImage, "tmsSaveAsImage");
			this.tmsSaveAsImage.Click += new System.EventHandler(this.tmsSaveAsImage_Click);
			// 
			// exportCSVToolStripMenuItem
			// 
			this.exportCSVToolStripMenuItem.Name = "exportCSVToolStripMenuItem";
			resources.ApplyResources(this.exportCSVToolStripMenuItem, "exportCSVToolStripMenuItem");
			this.exportCSVToolStripMenuItem.Click += new System.EventHandler(this.exportCSVToolStripMenuItem_Click);
			// 
			// cmap
			// 
			resources.ApplyResources(this.cmap, "cmap");
			this.cmap.Name = "cmap";
			this.cmap.SelectionChanged += new System.EventHandler(this.cmap_SelectionChanged);
			// 
			// ms
			// 
			this.ms.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmFile,
            this.tsmHelp});
			resources.ApplyResources(this.ms, "ms");
			this.ms.Name = "ms";
			// 
			// tsmFile
			// 
			this.tsmFile.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmOpen,
			this.tsmOpenAppData,
			this.tss1,
            this.tsmSave,
            this.tsmSaveAs,
            this.tss2,
            this.tsmPrint,
            this.tss3,
            this.tsmExit});
			this.tsmFile.Name = "tsmFile";
			resources.ApplyResources(this.tsmFile, "tsmFile");
			// 
			// tsmOpen
			// 
			this.tsmOpen.Image = global::CYDEVIK.Properties.Resources.openHS;
			this.tsmOpen.Name = "tsmOpen";
			resources.ApplyResources(this.tsmOpen, "tsmOpen");
			this.tsmOpen.Click += new System.EventHandler(this.tsmOpen_Click);
			// 
			// tsmOpenAppData
			// 
			this.tsmOpenAppData.Name = "tsmOpenAppData";
			resources.ApplyResources(this.tsmOpenAppData, "tsmOpenAppData");
			this.tsmOpenAppData.Click += new System.EventHandler(this.tsmOpenAppData_Click);
			// 
			// tss1
			// 
			this.tss1.Name = "tss1";
			resources.ApplyResources(this.tss1, "tss1");
			// 
			// tsmSave
			// 
			this.tsmSave.Image = global::CYDEVIK.Properties.Resources.saveHS;
			this.tsmSave.Name = "tsmSave";
			resources.ApplyResources(this.tsmSave, "tsmSave");
			// 
			// tsmSaveAs
			// 
			this.tsmSaveAs.Image = global::CYDEVIK.Properties.Resources.saveHS;
			this.tsmSaveAs.Name = "tsmSaveAs";
			resources.ApplyResources(this.tsmSaveAs, "tsmSaveAs");
			this.tsmSaveAs.Click += new System.EventHandler(this.tsmSaveAs_Click);
			// 
			// tss2
			// 
			this.tss2.Name = "tss2";
			resources.ApplyResources(this.tss2, "tss2");
			// 
			// tsmPrint
			// 
			resources.ApplyResources(this.tsmPrint, "tsmPrint");
			this.tsmPrint.Name = "tsmPrint";
			// 
			// tss3
			// 
			this.tss3.Name = "tss3";
			resources.ApplyResources(this.tss3, "tss3");
			// 
			// tsmExit
			// 
			this.tsmExit.Name = "tsmExit";
			resources.ApplyResources(this.tsmExit, "tsmExit");
			this.tsmExit.Click += new System.EventHandler(this.tsmExit_Click);
			// 
			// tsmHelp
			// 
			this.tsmHelp.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmVersion});
			this.tsmHelp.Name = "tsmHelp";
			resources.ApplyResources(this.tsmHelp, "tsmHelp");
			// 
			// tsmVersion
			// 
			this.tsmVersion.Name = "tsmVersion";
			resources.ApplyResources(this.tsmVersion, "tsmVersion");
			this.tsmVersion.Click += new System.EventHandler(this.tsmVersion_Click);
			// 
			// ts
			// 
			resources.ApplyResources(this.ts, "ts");
			this.ts.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsbStart,
            this.tsbStop,
			this.toolStripSeparator1,
			this.toolStripComboBox1,
			this.toolStripLabel1,
			this.tsbAutoStart});
			this.ts.Name = "ts";
			this.ts.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional;
			// 
			// tsbStart
			// 
			this.tsbStart.Image = global::CYDEVIK.Properties.Resources.PlayHS;
			resources.ApplyResources(this.tsbStart, "tsbStart");
			this.tsbStart.Name = "tsbStart";
			this.tsbStart.Click += new System.EventHandler(this.tsbStart_Click);
			// 
			// tsbStop
			// 
			resources.ApplyResources(this.tsbStop, "tsbStop");
			this.tsbStop.Image = global::CYDEVIK.Properties.Resources.StopHS;
			this.tsbStop.Name = "tsbStop";
			this.tsbStop.Click += new System.EventHandler(this.tsbStop_Click);
			// 
			// toolStripSeparator1
			// 
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
			// 
			// toolStripComboBox1
			// 
			this.toolStripComboBox1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
			this.toolStripComboBox1.DropDownWidth = 75;
			this.toolStripComboBox1.Items.AddRange(new object[] {
            resources.GetString("toolStripComboBox1.Items"),
            resources.GetString("toolStripComboBox1.Items1"),
            resources.GetString("toolStripComboBox1.Items2"),
            resources.GetString("toolStripComboBox1.Items3"),
            resources.GetString("toolStripComboBox1.Items4"),
            resources.GetString("toolStripComboBox1.Items5")});
			this.toolStripComboBox1.Name = "toolStripComboBox1";
			resources.ApplyResources(this.toolStripComboBox1, "toolStripComboBox1");
			// 
			// toolStripLabel1
			// 
			this.toolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
			resources.ApplyResources(this.toolStripLabel1, "toolStripLabel1");
			this.toolStripLabel1.Name = "toolStripLabel1";
			// 
			// tsbAutoStart
			// 
			this.tsbAutoStart.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
			this.tsbAutoStart.Image = global::CYDEVIK.Properties.Resources.PlayHS;
			resources.ApplyResources(this.tsbAutoStart, "tsbAutoStart");
			this.tsbAutoStart.Name = "tsbAutoStart";
			this.tsbAutoStart.Click += new System.EventHandler(this.tsbAutoStart_Click);
			// 
			// ss
			// 
			resources.ApplyResources(this.ss, "ss");
			this.ss.Name = "ss";
			// 
			// splTop
			// 
			this.splTop.BackColor = System.Drawing.SystemColors.ActiveBorder;
			resources.ApplyResources(this.splTop, "splTop");
			this.splTop.Name = "splTop";
			this.splTop.TabStop = false;
			// 
			// cmsFloat
			// 
			this.cmsFloat.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmFloat,
            this.tsmHide});
			this.cmsFloat.Name = "contextMenuStrip1";
			resources.ApplyResources(this.cmsFloat, "cmsFloat");
			// 
			// tsmFloat
			// 
			this.tsmFloat.Name = "tsmFloat";
			resources.ApplyResources(this.tsmFloat, "tsmFloat");
			this.tsmFloat.Click += new System.EventHandler(this.tsmFloat_Click);
			// 
			// tsmHide
			// 
			this.tsmHide.Name = "tsmHide";
			resources.ApplyResources(this.tsmHide, "tsmHide");
			this.tsmHide.Click += new System.EventHandler(this.tsmHide_Click);
			// 
			// tsFloat
			// 
			this.tsFloat.BackColor = System.Drawing.SystemColors.Control;
			this.tsFloat.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsbTag});
			resources.ApplyResources(this.tsFloat, "tsFloat");
			this.tsFloat.Name = "tsFloat";
			// 
			// tsbTag
			// 
			this.tsbTag.Image = global::CYDEVIK.Properties.Resources.Expand_large;
			resources.ApplyResources(this.tsbTag, "tsbTag");
			this.tsbTag.Name = "tsbTag";
			this.tsbTag.Click += new System.EventHandler(this.tsFloatButton_Click);
			// 
			// tabControl
			// 
			this.tabControl.Controls.Add(this.tabPage1);
			this.tabControl.Controls.Add(this.tabPage2);
			resources.ApplyResources(this.tabControl, "tabControl");
			this.tabControl.Name = "tabControl";
			this.tabControl.SelectedIndex = 0;
			// 
			// tabPage1
			// 
			this.tabPage1.Controls.Add(this.carea);
			this.tabPage1.Controls.Add(this.tlpInst);
			resources.ApplyResources(this.tabPage1, "tabPage1");
			this.tabPage1.Name = "tabPage1";
			this.tabPage1.UseVisualStyleBackColor = true;
			// 
			// carea
			// 
			resources.ApplyResources(this.carea, "carea");
			this.carea.Name = "carea";
			this.carea.Load += new System.EventHandler(this.carea_Load);
			// 
			// tlpInst
			// 
			resources.ApplyResources(this.tlpInst, "tlpInst");
			this.tlpInst.Controls.Add(this.cinst, 0, 0);
			this.tlpInst.Controls.Add(this.flpMeasureTime, 0, 1);
			this.tlpInst.Name = "tlpInst";
			// 
			// cinst
			// 
			resources.ApplyResources(this.cinst, "cinst");
			this.cinst.BackColor = System.Drawing.Color.Transparent;
			this.cinst.Name = "cinst";
			// 
			// flpMeasureTime
			// 
			resources.ApplyResources(this.flpMeasureTime, "flpMeasureTime");
			this.flpMeasureTime.Controls.Add(this.lblTimeout);
			this.flpMeasureTime.Controls.Add(this.numTimeout);
			this.flpMeasureTime.Controls.Add(this.lblTimeoutUnit);
			this.flpMeasureTime.Name = "flpMeasureTime";
			// 
			// lblTimeout
			// 
			resources.ApplyResources(this.lblTimeout, "lblTimeout");
			this.lblTimeout.Name = "lblTimeout";
			// 
			// numTimeout
			// 
			resources.ApplyResources(this.numTimeout, "numTimeout");
			this.numTimeout.Maximum = new decimal(new int[] {
            60,
            0,
            0,
            0});
			this.numTimeout.Name = "numTimeout";
			// 
			// lblTimeoutUnit
			// 
			resources.ApplyResources(this.lblTimeoutUnit, "lblTimeoutUnit");
			this.lblTimeoutUnit.Name = "lblTimeoutUnit";
			// 
			// tabPage2
			// 
			this.tabPage2.Controls.Add(this.scView);
			this.tabPage2.Controls.Add(this.tsView);
			resources.ApplyResources(this.tabPage2, "tabPage2");
			this.tabPage2.Name = "tabPage2";
			this.tabPage2.UseVisualStyleBackColor = true;
			// 
			// tsView
			// 
			this.tsView.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsbMaximum,
            this.tspbSweep,
            this.tscUNIT});
			resources.ApplyResources(this.tsView, "tsView");
			this.tsView.Name = "tsView";
			// 
			// tsbMaximum
			// 
			this.tsbMaximum.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
			this.tsbMaximum.CheckOnClick = true;
			this.tsbMaximum.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbMaximum.Image = global::CYDEVIK.Properties.Resources.FullView_16x16_72;
			resources.ApplyResources(this.tsbMaximum, "tsbMaximum");
			this.tsbMaximum.Name = "tsbMaximum";
			this.tsbMaximum.CheckedChanged += new System.EventHandler(this.tsbMaximum_CheckedChanged);
			// 
			// tspbSweep
			// 
			this.tspbSweep.Name = "tspbSweep";
			resources.ApplyResources(this.tspbSweep, "tspbSweep");
			this.tspbSweep.Style = System.Windows.Forms.ProgressBarStyle.Marquee;
			// 
			// tscUNIT
			// 
			this.tscUNIT.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
			this.tscUNIT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.tscUNIT.Name = "tscUNIT";
			resources.ApplyResources(this.tscUNIT, "tscUNIT");
			this.tscUNIT.SelectedIndexChanged += new System.EventHandler(this.tscUNIT_SelectedIndexChanged);
			// 
			// il
			// 
			this.il.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("il.ImageStream")));
			this.il.TransparentColor = System.Drawing.Color.Transparent;
			this.il.Images.SetKeyName(0, "Collapse_large.bmp");
			this.il.Images.SetKeyName(1, "Expand_large.bmp");
			// 
			// ctag
			// 
			this.ctag.BackColor = System.Drawing.Color.Transparent;
			this.ctag.ContextMenuStrip = this.cmsFloat;
			resources.ApplyResources(this.ctag, "ctag");
			this.ctag.Name = "ctag";
			// 
			// trigger
			// 
			this.trigger.Enabled = true;
			this.trigger.Polling += new System.EventHandler<CYDEVIK.PollingEventArgs>(this.trigger_Polling);
			this.trigger.Fire += new System.EventHandler(this.trigger_Fire);
			// 
			// FormMain
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			resources.ApplyResources(this, "$this");
			this.Controls.Add(this.tabControl);
			this.Controls.Add(this.splTop);
			this.Controls.Add(this.ctag);
			this.Controls.Add(this.ss);
			this.Controls.Add(this.tsFloat);
			this.Controls.Add(this.ts);
			this.Controls.Add(this.ms);
			this.KeyPreview = true;
			this.MainMenuStrip = this.ms;
			this.Name = "FormMain";
			this.scView.Panel1.ResumeLayout(false);
			this.scView.Panel2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.scView)).EndInit();
			this.scView.ResumeLayout(false);
			this.cmsImage.ResumeLayout(false);
			this.ms.ResumeLayout(false);
			this.ms.PerformLayout();
			this.ts.ResumeLayout(false);
			this.ts.PerformLayout();
			this.cmsFloat.ResumeLayout(false);
			this.tsFloat.ResumeLayout(false);
			this.tsFloat.PerformLayout();
			this.tabControl.ResumeLayout(false);
			this.tabPage1.ResumeLayout(false);
			this.tlpInst.ResumeLayout(false);
			this.tlpInst.PerformLayout();
			this.flpMeasureTime.ResumeLayout(false);
			this.flpMeasureTime.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numTimeout)).EndInit();
			this.tabPage2.ResumeLayout(false);
			this.tabPage2.PerformLayout();
			this.tsView.ResumeLayout(false);
			this.tsView.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
			#endregion
		}
		#endregion
	}
}
