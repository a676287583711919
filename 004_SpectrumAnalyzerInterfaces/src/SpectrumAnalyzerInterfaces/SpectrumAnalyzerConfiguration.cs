/*
 * A WinForms panel for choosing a spectrum analyzer model and address and for holding its sweep
 * settings. It converts between EmcScan.ClassSaParameter records, which hold MHz, ms and kHz,
 * mostly as text, and ISpectrumAnalyzerParameter values in Hz, seconds and decimals; the
 * center/span box and the Y-unit list also feed that conversion. initSaContCond must run after
 * construction: it stores the ControlSaCondition and fills the model list from the xSaDefine
 * folder under the current directory. A model selection sets _instrument when the item is a
 * SpectrumAnalyzerPlugin and passes the name to that ControlSaCondition, while only a user's
 * committed choice raises SaChangeEvent. GetParameter and SetParameter move values between a
 * parameter object and the on-screen boxes.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Chart;

namespace SpectrumAnalyzerInterfaces
{
    public class SpectrumAnalyzerConfiguration : UserControl
    {
        /// <summary>
        /// Raised only when the user commits a new model in the model list, never for a selection
        /// made by code.
        /// </summary>
        public event saChangeEventhandler SaChangeEvent;

        #region private member
        /// <summary>
        /// Coupling strings used both as list entries and in the COUPLE comparisons of
        /// ZeroGetParameter and ZeroSetParameter.
        /// </summary>
        private const string AC = "AC";
        private const string DC = "DC";

        /// <summary>
        /// Shared controller: it supplies the model list, the definition ranges and the detector
        /// and trace-mode lists, and GetContSA hands out this same instance.
        /// </summary>
        private EmcScan.ClassControlSA ContSA = new EmcScan.ClassControlSA((int)EmcScan.Logging.Level.Msg);     // スペアナ制御共通ジャンルインスタンス生成
        /// <summary>
        /// Filled by ContSAD.Read in SetControlRange and copied field by field into ContSA.SaDef by
        /// SetSaContValue.
        /// </summary>
        private EmcScan.ClassSaDefine ContSAD = new EmcScan.ClassSaDefine();        // スペアナ制御定義クラスインスタンス生成

        /// <summary>
        /// Null until initSaContCond runs; every use in this class is guarded by a null check.
        /// </summary>
        private EmcScan.ControlSaCondition SaContCond;

        /// <summary>
        /// Set by the model handler; null when the selected item is not a SpectrumAnalyzerPlugin.
        /// </summary>
        private ISpectrumAnalyzer _instrument;
        /// <summary>
        /// Keeps the six designer trace pages by index, so SetControlRange can clear the tab
        /// control and re-add only as many as the definition allows.
        /// </summary>
        private readonly Dictionary<int, TabPage> _tabs = new Dictionary<int, TabPage>();
        #endregion

        #region controls
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.TableLayoutPanel tlpCommon;
        internal System.Windows.Forms.Label lblFreq1;
        internal System.Windows.Forms.Label lblFreq2;
        internal System.Windows.Forms.Label lblREF;
        internal System.Windows.Forms.CheckBox chkSWT;
        internal System.Windows.Forms.CheckBox chkVBW;
        internal System.Windows.Forms.CheckBox chkRBW;
        internal System.Windows.Forms.CheckBox chkATT;
        internal System.Windows.Forms.Label lblATT;
        internal System.Windows.Forms.Label lblRBW;
        internal System.Windows.Forms.Label lblVBW;
        internal System.Windows.Forms.Label lblSWT;
        internal System.Windows.Forms.Label lblCount;
        internal System.Windows.Forms.Label lblPoints;
        internal System.Windows.Forms.CheckBox chkCenterSpan;
        private System.Windows.Forms.TabControl tabControl;
        private System.Windows.Forms.TabPage tabTrace1;
        private System.Windows.Forms.TabPage tabTrace2;
        private System.Windows.Forms.TableLayoutPanel tlpButtons;
        private System.Windows.Forms.TabPage tabTrace3;
        private System.Windows.Forms.TabPage tabTrace4;
        private System.Windows.Forms.TabPage tabTrace5;
        private System.Windows.Forms.TabPage tabTrace6;
        private System.Windows.Forms.TableLayoutPanel tlpTrace1;
        private System.Windows.Forms.Label lblDET1;
        private System.Windows.Forms.Label lblMODE1;
        private System.Windows.Forms.ComboBox cmbDET1;
        private System.Windows.Forms.ComboBox cmbMODE1;
        private System.Windows.Forms.TableLayoutPanel tlpTrace2;
        private System.Windows.Forms.Label lblDET2;
        private System.Windows.Forms.Label lblMODE2;
        private System.Windows.Forms.ComboBox cmbDET2;
        private System.Windows.Forms.ComboBox cmbMODE2;
        private System.Windows.Forms.TableLayoutPanel tlpTrace3;
        private System.Windows.Forms.Label lblDET3;
        private System.Windows.Forms.Label lblMODE3;
        private System.Windows.Forms.ComboBox cmbDET3;
        private System.Windows.Forms.ComboBox cmbMODE3;
        private System.Windows.Forms.TableLayoutPanel tlpTrace4;
        private System.Windows.Forms.Label lblDET4;
        private System.Windows.Forms.Label lblMODE4;
        private System.Windows.Forms.ComboBox cmbDET4;
        private System.Windows.Forms.ComboBox cmbMODE4;
        private System.Windows.Forms.TableLayoutPanel tlpTrace5;
        private System.Windows.Forms.Label lblDET5;
        private System.Windows.Forms.Label lblMODE5;
        private System.Windows.Forms.ComboBox cmbDET5;
        private System.Windows.Forms.ComboBox cmbMODE5;
        private System.Windows.Forms.TableLayoutPanel tlpTrace6;
        private System.Windows.Forms.Label lblDET6;
        private System.Windows.Forms.Label lblMODE6;
        private System.Windows.Forms.ComboBox cmbDET6;
        private System.Windows.Forms.ComboBox cmbMODE6;
        internal System.Windows.Forms.Label lblMeasureTime;
        private NumericTextBox txtMeasureTime;
        private NumericTextBox txtCNT;
        private NumericTextBox txtPTS;
        private NumericUnitBox txtRef;
        private NumericUnitBox txtATT;
        private FreqBox txtFreq2;
        private FreqBox txtFreq1;
        private FreqBox txtRBW;
        private FreqBox txtVBW;
        private System.Windows.Forms.TableLayoutPanel tlpInst;
        private System.Windows.Forms.Label lblModel;
        private System.Windows.Forms.Label lblAddress;
        private System.Windows.Forms.ComboBox cmbInstrument;
        private System.Windows.Forms.TextBox txtAddress;
        private SecBox txtSWT;
        private System.Windows.Forms.Label lblCOUPLE;
        private System.Windows.Forms.Label lblPreamp;
        private System.Windows.Forms.ComboBox cmbCOUPLE;
        private System.Windows.Forms.ComboBox cmbPreamp;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        /// <summary>
        /// The designer limits it to −200 to 200 dB.
        /// </summary>
        private NumericUnitBox txtOFFSET;
        private System.Windows.Forms.ComboBox cmbUNIT;
        /// <summary>
        /// Hidden until InstrumentAction fails; it then shows the exception message in red.
        /// </summary>
        private System.Windows.Forms.RichTextBox txtError;
        #endregion

        /// <summary>
        /// The trace pages are captured before anything can clear the tab control. If TabPages were
        /// null, the comparison with a null count would be false and the loop would simply not run.
        /// </summary>
        public SpectrumAnalyzerConfiguration()
        {
            InitializeComponent();

            for(int i = 0; i < tabControl?.TabPages?.Count; i++)
            {
                _tabs.Add(i, tabControl.TabPages[i]);
            }

            InitializeEvent();

            // The unit list holds boxed YUnitType values, so its SelectedItem casts straight back
            // to the enum.
            var items = Enum.GetValues(typeof(YUnitType));
            cmbUNIT.DataSource = items;
        }

        public ISpectrumAnalyzer GetInstrument()
        {
            return _instrument;
        }

        public string GetInstrumentName()
        {
            // Throws NullReferenceException when no model is selected.
            return cmbInstrument.SelectedItem.ToString();
        }

        public EmcScan.ClassControlSA GetContSA()
        {
            return ContSA;
        }

        /// <summary>
        /// Call once after construction. Items are appended, not replaced, so a second call lists
        /// each model twice.
        /// </summary>
        public void initSaContCond(EmcScan.ControlSaCondition cc)
        {
            // Stored before the list is filled, so a model handler run by the selection below
            // already finds it set.
            SaContCond = cc;

            // スペアナ制御定義ファイルの格納場所はSA操作パネルクラス側で指定
            string curr = System.IO.Directory.GetCurrentDirectory();
            string[] saitems = ContSA.GetSaList(curr + "\\" + "xSaDefine");
            cmbInstrument.Items.AddRange(saitems);
            // The first model is selected only when the folder yielded any.
            if (0 < cmbInstrument.Items.Count)
                cmbInstrument.SelectedIndex = 0;

            SaContCond.cbModel_Init(saitems);

        }
        /// <summary>
        /// Selects the first entry whose text matches exactly; an unknown name falls back to index
        /// 0, and an empty list makes that assignment throw. Entries must be strings for the cast
        /// to succeed.
        /// </summary>
        public void SetInstrumentName(string value)
        {
            int idx = 0;
            for (int i = 0; i < cmbInstrument.Items.Count; i++)
            {
                if (string.Compare((string)cmbInstrument.Items[i], value) == 0)
                {
                    idx = i;
                    break;
                }
            }
            cmbInstrument.SelectedIndex = idx;
        }
        public void SetInstrumentSelectorVisible(bool visible)
        {
            // The label and the list are shown or hidden together.
            lblModel.Visible = cmbInstrument.Visible = visible;
        }

        public string GetAddress()
        {
            return txtAddress.Text;
        }

        public void SetAddress(string address)
        {
            txtAddress.Text = address;
        }

        public ISpectrumAnalyzerParameter ZeroGetParameter(EmcScan.ClassSaParameter cc)
        {
            var value = new Param();

            // Start and stop arrive in MHz and are scaled to Hz, e.g. "30" becomes 30 × 1000 ×
            // 1000 = 30,000,000. When the on-screen center/span box is ticked, SetFreq reads these
            // two numbers as center and span instead.
            value.SetFreq(chkCenterSpan.Checked, Convert.ToDecimal(cc.FreqStart) * 1000 * 1000, Convert.ToDecimal(cc.FreqStop) * 1000 * 1000);
            // Only a true DC flag gives "DC"; false gives "AC".
            value.COUPLE = cc.FreqDCcoupl ? DC : AC;
            // Stored as the number's text, which ZeroSetParameter parses back with Int32.Parse.
            value.PREAMP = cc.PreAmp.ToString();
            value.REF = Convert.ToDecimal(cc.ReferenceLevelDbm);
            value.ATT = Convert.ToDecimal(cc.AttDb);
            value.SWT = Convert.ToDecimal(cc.SweepTimeS) / 1000;  // ms to s
            value.RBW = Convert.ToDecimal(cc.Rbw) * 1000;  // kHz to Hz
            value.VBW = Convert.ToDecimal(cc.Vbw) * 1000;
            value.CNT = Convert.ToDecimal(cc.SweepCount);
            value.PTS = Convert.ToDecimal(cc.TracePoint);
            value.AutoATT = cc.AttAuto;
            value.AutoSWT = cc.SweepTimeAuto;
            value.AutoRBW = cc.RbwAuto;
            value.AutoVBW = cc.VbwAuto;
            // The unit comes from the on-screen list, not from cc; with nothing selected, the
            // unboxing cast below throws.
            object unit = cmbUNIT.SelectedItem;
            // Unboxing the YUnitType to int yields its underlying number, which SetParameter casts
            // back to reselect the same unit.
            value.UNITOffset = (int)unit;
            value.UNIT = unit.ToString();  //ToString()だと元の値が返れないので要注意

            string[] det = new string[6], mode = new string[6];
            int[] detn = new int[6], moden = new int[6];
            // Copies exactly six traces, so each of cc's four trace arrays needs at least six
            // elements or IndexOutOfRangeException is thrown.
            for (int i = 0; i < 6; i++)
            {
                det[i] = cc.DetectorCode[i];
                mode[i] = cc.TraceModeCode[i];
                detn[i] = cc.DetectorN[i];
                moden[i] = cc.TraceModeN[i];
            }
            value.DET = det;
            value.MODE = mode;
            value.DETn = detn;
            value.MODEn = moden;

            value.SelCS = cc.FreqCheckCS;
            value.TrigMode = cc.TrigMode;
            value.TrigSlope = cc.TrigSlope;
            value.TrigLevel = cc.TrigLevel;
            value.TrigRetryL = cc.TrigRetryL;
            value.TrigDelay = cc.TrigDelay;
            value.TrigTimout = cc.TrigTimout;
            value.Points2 = cc.TracePoint2;
            value.AddCmd = cc.AddCommand;
            value.Model = cc.SaName;

            // OFFSET and ModelID are not set here and stay 0.
            return value;
        }

        /// <summary>
        /// Writes into p and returns that same object. A null value returns null and leaves p
        /// untouched.
        /// </summary>
        public EmcScan.ClassSaParameter ZeroSetParameter(ISpectrumAnalyzerParameter value, EmcScan.ClassSaParameter p)
        {
            if (value is null)
                return null;

            // Hz back to MHz as text, e.g. 30,000,000 / 1,000,000 = 30, the inverse of
            // ZeroGetParameter's scaling.
            p.FreqStart = (value.FreqSTAR / 1000000).ToString();
            p.FreqStop = (value.FreqSTOP / 1000000).ToString();
            // Any COUPLE other than exactly "DC", null included, is stored as false.
            p.FreqDCcoupl = value.COUPLE == DC ? true : false;

            // PREAMP must hold integer text, as ZeroGetParameter writes it; a word such as "OFF"
            // throws FormatException.
            p.PreAmp = Int32.Parse(value.PREAMP);
            p.ReferenceLevelDbm = value.REF.ToString();
            p.ReferenceLevelDbm = value.REF.ToString();
            p.AttDb = value.ATT.ToString();
            // Seconds back to milliseconds, e.g. 0.05 × 1000 = 50.
            p.SweepTimeS = (value.SWT * 1000).ToString();
            // Hz back to kHz, e.g. 100,000 / 1000 = 100; VBW below is scaled the same way.
            p.Rbw = (value.RBW / 1000).ToString();
            p.Vbw = (value.VBW / 1000).ToString();
            p.SweepCount = value.CNT.ToString();
            p.TracePoint = value.PTS.ToString();
            p.AttAuto = value.AutoATT;
            p.SweepTimeAuto = value.AutoSWT;
            p.RbwAuto = value.AutoRBW;
            p.VbwAuto = value.AutoVBW;

            p.FreqCheckCS = value.SelCS;

            // トレース
            // The arrays are shared, not copied, so later changes through value also show in p.
            p.DetectorN = value.DETn;
            p.TraceModeN = value.MODEn;

            // The DET and MODE string arrays are not written back; only the numeric trace codes
            // above reach p.
            p.TrigMode = value.TrigMode;
            p.TrigSlope = value.TrigSlope;
            p.TrigLevel = value.TrigLevel;
            p.TrigRetryL = value.TrigRetryL;
            p.TrigDelay = value.TrigDelay;
            p.TrigTimout = value.TrigTimout;
            p.TracePoint2 = value.Points2;
            p.AddCommand = value.AddCmd;
            p.SaName = value.Model;

            return p;
        }

        /// <summary>
        /// The ISpectrumAnalyzerParameter this control hands out; callers see it only through the
        /// interface. Frequencies are in Hz, and SetFreq keeps the four frequency properties
        /// consistent with each other.
        /// </summary>
        private class Param : ISpectrumAnalyzerParameter
        {
            public bool IsZeroSpan
            {
                get
                {
                    // True only when FreqSPAN is exactly 0, e.g. after SetFreq(false, 50, 50) or
                    // SetFreq(true, 50, 0).
                    return 0m == FreqSPAN;
                }
            }

            public bool IsCenterSpan { get; set; }

            public bool AutoATT { get; set; }
            public bool AutoRBW { get; set; }
            public bool AutoVBW { get; set; }
            public bool AutoSWT { get; set; }

            // 測定条件変更状態
            public bool SelCS { get; set; }

            public decimal FreqSTAR { get; set; }
            public decimal FreqSTOP { get; set; }
            public decimal FreqCENT { get; set; }
            public decimal FreqSPAN { get; set; }
            public decimal REF { get; set; }
            public decimal ATT { get; set; }

            public decimal RBW { get; set; }
            public decimal VBW { get; set; }
            public decimal SWT { get; set; }
            public decimal PTS { get; set; }
            public decimal CNT { get; set; }

            public string[] DET { get; set; }
            public string[] MODE { get; set; }
            public int[] DETn { get; set; }
            public int[] MODEn { get; set; }

            public string TrigMode { get; set; }
            public string TrigSlope { get; set; }
            public string TrigLevel { get; set; }
            public string TrigRetryL { get; set; }
            public string TrigDelay { get; set; }
            public string TrigTimout { get; set; }

            public string Points2 { get; set; }
            public string AddCmd { get; set; }
            public string Model { get; set; }
            public int ModelID { get; set; }
            public string COUPLE { get; set; }
            public string PREAMP { get; set; }

            public decimal OFFSET { get; set; }
            public string UNIT { get; set; }
            public int UNITOffset { get; set; }

            /// <summary>
            /// Takes either center and span or start and stop and fills all four. Center 100 MHz
            /// with span 20 MHz gives start 100 − 10 = 90 and stop 110; start 10 with stop 30 gives
            /// center (10 + 30) / 2 = 20 and span 20. Nothing checks the order, so start 30 with
            /// stop 10 gives span −20.
            /// </summary>
            public void SetFreq(bool centerspan, decimal freq1, decimal freq2)
            {
                this.IsCenterSpan = centerspan;
                this.FreqSTAR = centerspan ? freq1 - freq2 / 2 : freq1;
                this.FreqSTOP = centerspan ? freq1 + freq2 / 2 : freq2;

                this.FreqCENT = centerspan ? freq1 : (freq1 + freq2) / 2;
                this.FreqSPAN = centerspan ? freq2 : freq2 - freq1;
            }
        }


        /// <summary>
        /// Builds a parameter from the two frequency boxes alone, always read as start and stop in
        /// Hz; every other property keeps its default of false, 0 or null.
        /// </summary>
        public ISpectrumAnalyzerParameter GetParameter()
        {
            var value = new Param();

            value.IsCenterSpan = false;
            value.SetFreq(false, txtFreq1.Value, txtFreq2.Value);

            return value;
        }

        /// <summary>
        /// Pushes a parameter into the boxes; null leaves the panel unchanged. Trace detector and
        /// mode choices are not applied.
        /// </summary>
        public void SetParameter(ISpectrumAnalyzerParameter value)
        {
            if (value is null)
                return;

            // Changing the check box runs its CheckedChanged handler, which relabels the frequency
            // rows and calls FreqModeChange before the boxes get their new values.
            chkCenterSpan.Checked = value.IsCenterSpan;
            // The value's frequencies are in Hz, as the boxes hold them.
            txtFreq1.Value = chkCenterSpan.Checked ? value.FreqCENT : value.FreqSTAR;
            txtFreq2.Value = chkCenterSpan.Checked ? value.FreqSPAN : value.FreqSTOP;

            var tmpfreq1 = txtFreq1.Value;
            var tmpfreq2 = txtFreq2.Value;

            cmbCOUPLE.SelectedItem = value.COUPLE;
            cmbPreamp.SelectedItem = value.PREAMP;
            // Casts UNITOffset back to the enum, the inverse of the int cast in ZeroGetParameter.
            cmbUNIT.SelectedItem = (YUnitType)value.UNITOffset;
            txtRef.Value = value.REF;
            txtATT.Value = value.ATT;
            txtSWT.Value = value.SWT;
            txtRBW.Value = value.RBW;
            txtVBW.Value = value.VBW;
            txtCNT.Value = value.CNT;
            txtPTS.Value = value.PTS;

            // Autoチェック
            chkATT.Checked = value.AutoATT;
            // These flags are set after the frequency boxes, so they replace any unchecking
            // FreqModeChange did for a zero span, while the check boxes' Enabled state stays as
            // FreqModeChange left it.
            chkSWT.Checked = value.AutoSWT;
            chkRBW.Checked = value.AutoRBW;
            chkVBW.Checked = value.AutoVBW;


            txtOFFSET.Value = value.OFFSET;

            txtFreq1.Focus();
        }

        #region EventHandlerInitializer
        /// <summary>
        /// The constructor calls this before binding cmbUNIT, so the unit handler is already
        /// attached when the unit list is first bound.
        /// </summary>
        private void InitializeEvent()
        {
            cmbUNIT.SelectedIndexChanged += delegate
            {
                var unit = (YUnitType)cmbUNIT.SelectedItem;
                this.txtRef.Unit = cmbUNIT.SelectedItem.ToString();
                // With an instrument, the reference range is its limits shifted by the unit's enum
                // number: Minimum = MinimumRef + (int)unit, and the same for Maximum. Without one,
                // only the unit text changes.
                if(_instrument!=null)
                {
                    this.txtRef.Minimum = _instrument.MinimumRef + (int)unit;
                    this.txtRef.Maximum = _instrument.MaximumRef + (int)unit;
                }
            };
           
            this.cmbInstrument.SelectedValueChanged += delegate
            {
                // Null when nothing is selected or the item is not a SpectrumAnalyzerPlugin, since
                // the as-cast and the null-conditional call both yield null.
                _instrument = (cmbInstrument.SelectedItem as SpectrumAnalyzerPlugin)?.CreateInstance();

                // Before initSaContCond nothing is forwarded; after it, each selection change
                // sends the model name on and scrolls the panel back to the top.
                if (!(SaContCond is null))
                {
                    SaContCond.cbModel_SASelect(cmbInstrument.SelectedItem.ToString());
                    AutoScrollPosition = new System.Drawing.Point(0, 0);
                }
            };
            // Only a model the user chooses tells the owner that its result no longer holds; a
            // selection made by code (start, file open) does not.
            this.cmbInstrument.SelectionChangeCommitted += delegate { SaChangeEvent?.Invoke(this); };

            chkCenterSpan.CheckedChanged += delegate
            {
                var txt = new string[,] { { "Center", "Span" }, { "Start", "Stop" } };
                // Row 0 of txt holds the center/span captions and row 1 the start/stop ones; a
                // ticked box picks row 0.
                var i = chkCenterSpan.Checked ? 0 : 1;
                lblFreq1.Text = txt[i, 0];
                lblFreq2.Text = txt[i, 1];
                FreqModeChange();
            };

            // A new span value can enter or leave the zero-span case, so the Auto boxes are
            // reevaluated.
            txtFreq2.ValueChanged += delegate
            {
                FreqModeChange();
            };
        }
        #endregion

        #region Interface
        /// <summary>
        /// スペアナ定義情報のサーアナコントロールクラスに反映
        /// </summary>
        private void SetSaContValue()
        {
            // Copies each command and range from ContSAD into ContSA.SaDef; ContSAD holds file
            // values only after ContSAD.Read in SetControlRange.
            ContSA.SaDef.TermChar = ContSAD.TermChar;
            ContSA.SaDef.Freq = ContSAD.Freq;
            ContSA.SaDef.Ref = ContSAD.Ref;
            ContSA.SaDef.Att = ContSAD.Att;
            ContSA.SaDef.Rbw = ContSAD.Rbw;
            ContSA.SaDef.Vbw = ContSAD.Vbw;
            ContSA.SaDef.SWCNTSET = ContSAD.SWCNTSET;
            ContSA.SaDef.PrAmp = ContSAD.PrAmp;
            ContSA.SaDef.Trcch = ContSAD.Trcch;         //トレースch数
            // A trace count of 0 is replaced by ContSAD.Trcch + 1; with both counts at 0 after the
            // copy above, this sets 1.
            if (ContSA.SaDef.Trcch == 0)
            {
                ContSA.SaDef.Trcch = ContSAD.Trcch + 1;         //トレースch数 トレース5, 6が「NoControl」の場合は prtrace.Trcch に従う
            }
            ContSA.SaDef.AddCmd = ContSAD.AddCmd;

            ContSA.SaDef.FreqA = ContSAD.FreqA;
            ContSA.SaDef.FreqB = ContSAD.FreqB;
            ContSA.SaDef.FreqC = ContSAD.FreqC;
            ContSA.SaDef.FreqSPAN = ContSAD.FreqSPAN;

            // Ref
            ContSA.SaDef.REFSET = ContSAD.REFSET;
            ContSA.SaDef.REFAUTO = ContSAD.REFAUTO;
            // ATT----
            ContSA.SaDef.ATTSET = ContSAD.ATTSET;
            ContSA.SaDef.ATTAUTO = ContSAD.ATTAUTO;
            // RBW
            ContSA.SaDef.RBWSET = ContSAD.RBWSET;
            ContSA.SaDef.RBWAUTO = ContSAD.RBWAUTO;
            // VBW
            ContSA.SaDef.VBWSET = ContSAD.VBWSET;
            ContSA.SaDef.VBWAUTO = ContSAD.VBWAUTO;
            // SWT
            ContSA.SaDef.SWTSET = ContSAD.SWTSET;
            ContSA.SaDef.SWTAUTO = ContSAD.SWTAUTO;
            // Point
            ContSA.SaDef.POINTSET = ContSAD.POINTSET;
            // プリアンプ
            ContSA.SaDef.PREAMPOFF = ContSAD.PREAMPOFF;
            ContSA.SaDef.PREAMPON1 = ContSAD.PREAMPON1;
            ContSA.SaDef.PREAMPON2 = ContSAD.PREAMPON2;
            // 測定待機
            ContSA.SaDef.SWPCONT = ContSAD.SWPCONT;
            ContSA.SaDef.SWPSNG = ContSAD.SWPSNG;
            ContSA.SaDef.SWCNTSET = ContSAD.SWCNTSET;
            // アベレージング
            ContSA.SaDef.AVEOFF = ContSAD.AVEOFF;
            // カップリング
            ContSA.SaDef.DCCOUPLE = ContSAD.DCCOUPLE;
            ContSA.SaDef.ACCOUPLE = ContSAD.ACCOUPLE;
            // リモート操作
            ContSA.SaDef.OPC = ContSAD.OPC;
            ContSA.SaDef.ERR = ContSAD.ERR;
            // マーカー
            ContSA.SaDef.MKRPEAK = ContSAD.MKRPEAK;
            ContSA.SaDef.MKRNEXT = ContSAD.MKRNEXT;
            ContSA.SaDef.MKRFREQSET = ContSAD.MKRFREQSET;
            ContSA.SaDef.MKRFREQ = ContSAD.MKRFREQ;
            ContSA.SaDef.MKRLEVEL = ContSAD.MKRLEVEL;

            ContSA.SaDef.GOTOLOCAL = ContSAD.GOTOLOCAL;

            // spec002 2019/02/12 付加機能対応
            ContSA.SaDef.Version = ContSAD.Version;
            ContSA.SaDef.Points2 = ContSAD.Points2;

            // spec003 2019/06/17 トリガ対応
            ContSA.SaDef.TrigMode = ContSAD.TrigMode;
            ContSA.SaDef.TrigSlope = ContSAD.TrigSlope;
            ContSA.SaDef.TrigLevel = ContSAD.TrigLevel;
            ContSA.SaDef.TrigRetryL = ContSAD.TrigRetryL;
            ContSA.SaDef.TrigDelay = ContSAD.TrigDelay;
            ContSA.SaDef.TrigTimout = ContSAD.TrigTimout;
            ContSA.SaDef.TRIGMODESET = ContSAD.TRIGMODESET;
            ContSA.SaDef.TRIGSLOPESET = ContSAD.TRIGSLOPESET;
            ContSA.SaDef.TRIGLEVELSET = ContSAD.TRIGLEVELSET;
            ContSA.SaDef.TRIGDELAYSET = ContSAD.TRIGDELAYSET;
            ContSA.SaDef.TRIGIMM = ContSAD.TRIGIMM;
            ContSA.SaDef.TRIGDELAYSET = ContSAD.TRIGDELAYSET;
            ContSA.SaDef.TRIGABORT = ContSAD.TRIGABORT;
            ContSA.SaDef.NoControl = ContSAD.NoControl;
        }

        /// <summary>
        /// 操作パネルの各コントロールの設定範囲を変更する
        /// </summary>
        private void SetControlRange()
        {
            // 定義ファイルの読み込み
            ContSAD.Read(ContSA.saDefine.DefFileName);

            // 定義ファイルの値で各コントロールボックスの設定値を変更

            // Start Stop周波数
            txtFreq1.Minimum = txtFreq2.Minimum= 0;
            // Both frequency boxes accept 0 up to 999 × 1000 × 1000 × 1000 Hz. The int product
            // 999,000,000 stays below Int32.MaxValue before the M factor widens it to decimal,
            // giving 999,000,000,000.
            txtFreq1.Maximum= txtFreq2.Maximum= 999 * 1000 * 1000 * 1000M;

            // カップリング
            cmbCOUPLE.Items.Clear();
            // AC and DC are offered only when the definition file gives both coupling commands;
            // otherwise the single placeholder entry is listed. Index 0 is selected either way.
            var items = new object[] { AC, DC };
            // SA-1000用
            if ((ContSAD.ACCOUPLE != null) && (ContSAD.DCCOUPLE != null))
                cmbCOUPLE.Items.AddRange(items);
            else
                cmbCOUPLE.Items.Add("Not Inplemented");         // spec002 20190212 指定文字列をNot Inplemented
            cmbCOUPLE.SelectedIndex = 0;

            // プリアンプ
            cmbPreamp.Items.Clear();
            // PrAmp 1 lists OFF and ON, 2 lists OFF, LOW and FULL, both starting on OFF; any other
            // value leaves the list empty with no selection.
            switch (ContSAD.PrAmp)
            {
                case 1: // OFF/ON
                    cmbPreamp.Items.Add("OFF");
                    cmbPreamp.Items.Add("ON");
                    cmbPreamp.SelectedIndex = 0;
                    break;
                case 2: // LOW/FULL
                    cmbPreamp.Items.Add("OFF");
                    cmbPreamp.Items.Add("LOW");
                    cmbPreamp.Items.Add("FULL");
                    cmbPreamp.SelectedIndex = 0;
                    break;
                default:
                    break;
            }

            // Y軸
            int unitIndex = 0;
            // Picks the unit whose text equals the file's Ref unit; without a break the last match
            // wins, and no match keeps index 0.
            for (int i = 0; i < cmbUNIT.Items.Count; i++)
            {
                if (cmbUNIT.Items[i].ToString() == ContSAD.Ref.Unit)
                {
                    unitIndex = i;
                }
            }
            // Guarded because setting SelectedIndex to 0 on an empty list throws
            // ArgumentOutOfRangeException.
            if (cmbUNIT.Items.Count != 0) cmbUNIT.SelectedIndex = unitIndex;

            // ref　※ここから下は"操作パネルのComboboxを変更する"操作だけでテキストを直接変更しているわけではない
            txtRef.Minimum = Convert.ToDecimal(ContSA.SaDef.Ref.Min);
            // The limits are read from ContSA.SaDef, not from the ContSAD just read.
            txtRef.Maximum = Convert.ToDecimal(ContSA.SaDef.Ref.Max);

            txtATT.Minimum = Convert.ToDecimal(ContSA.SaDef.Att.Min);
            txtATT.Maximum = Convert.ToDecimal(ContSA.SaDef.Att.Max);

            txtSWT.Minimum = Convert.ToDecimal(ContSA.SaDef.SwTim.Min);
            txtSWT.Maximum = Convert.ToDecimal(ContSA.SaDef.SwTim.Max);

            txtRBW.Minimum = Convert.ToDecimal(ContSA.SaDef.Rbw.Min);
            txtRBW.Maximum = Convert.ToDecimal(ContSA.SaDef.Rbw.Max);

            txtVBW.Minimum = Convert.ToDecimal(ContSA.SaDef.Vbw.Min);
            txtVBW.Maximum = Convert.ToDecimal(ContSA.SaDef.Vbw.Max);
            // VBW is also reset to the definition's default, while the other boxes only get new
            // limits here.
            txtVBW.Value = Convert.ToDecimal(ContSA.SaDef.Vbw.Def);

            txtVBW.Parent.TabIndex = 1;

            txtPTS.Minimum = Convert.ToDecimal(ContSA.SaDef.SwCnt.Min);
            txtPTS.Maximum = Convert.ToDecimal(ContSA.SaDef.SwCnt.Max);

            // tab
            ComboBox[] DETs = { cmbDET1, cmbDET2, cmbDET3, cmbDET4, cmbDET5, cmbDET6 };
            ComboBox[] MODEs = { cmbMODE1, cmbMODE2, cmbMODE3, cmbMODE4, cmbMODE5, cmbMODE6 };
            // Each trace's detector and mode lists are bound to ContSA's lists, replacing the
            // designer items; index 0 is selected only when a list exists.
            Array.ForEach(DETs, box => { box.DataSource = ContSA.Detectors; if (ContSA.Detectors != null) box.SelectedIndex = 0; });
            Array.ForEach(MODEs, box => { box.DataSource = ContSA.TraceModes; if (ContSA.TraceModes != null) box.SelectedIndex = 0; });

            tabControl.TabPages.Clear();
            // Shows the first Trcch + 1 trace tabs, capped at the six pages in _tabs; e.g. Trcch 3
            // restores Trace1 to Trace4.
            for (int i = 0; i < _tabs.Count && i < ContSA.saDefine.Trcch + 1; i++)
            {
                tabControl.TabPages.Add(_tabs[i]);
            }

            // 最初のフォーカスをスペアナ名にセット
            cmbInstrument.Focus();
        }

        /// <summary>
        /// FreqMode(Center,SpanChk,Span値=0) = 
        /// True on -> SpanOff
        /// True off -> Span on
        /// False -> 設定と非連動
        ///     Off or Change-> Span on
        /// </summary>
        private void FreqModeChange()
        {
            // Zero span in center/span mode disables and unchecks RBW and SWT Auto; e.g. span
            // 1,000,000 Hz enables them again but leaves their check state alone.
            bool onlycenter = (chkCenterSpan.Checked && 0M == txtFreq2.Value);
            chkRBW.Enabled = chkSWT.Enabled = !onlycenter;
            if (onlycenter)
                chkRBW.Checked = chkSWT.Checked = false;
        }
        #endregion

        /// <summary>
        /// Opens the current instrument at the typed address, runs action, closes it and hides the
        /// error box; with no instrument nothing happens.
        /// </summary>
        private void InstrumentAction(Action<ISpectrumAnalyzer> action)
        {
         
            var inst = _instrument;
            if (!(inst is null))
            {
                try
                {
                    inst.Open(txtAddress.Text);
                    action(inst);
                    inst.Close();

                    if(txtError.Visible)
                    {
                        txtError.Visible = false;
                    }
                }
                catch (Exception ex)
                {
                    // A failure from Open, the action or Close lands here: the message is shown,
                    // and the connection is closed only if it is still open.
                    if (!txtError.Visible)
                    {
                        txtError.Visible = true;
                    }
                    this.txtError.Text = ex.Message;
                    if (inst.IsOpen)
                    {
                        inst.Close();
                    }
                }
            }
        }

        /// <summary>
        /// Forwarded on every text change, SetAddress included; before initSaContCond there is no
        /// target and nothing is sent.
        /// </summary>
        private void txtAddress_TextChanged(object sender, EventArgs e)
        {
            SaContCond?.tbAddress_SetText(txtAddress.Text);
        }

        /// <summary>
        /// Handler type for SaChangeEvent; the sender passed is this control.
        /// </summary>
        public delegate void saChangeEventhandler(object sender);

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary>
        /// Controls docked at the top stack in reverse order of adding, so txtError sits above
        /// tlpInst, tlpCommon and tabControl. tlpCommon, tabControl, the Auto check boxes and the
        /// center/span box start hidden.
        /// </summary>
        private void InitializeComponent()
        {
            this.tlpCommon = new System.Windows.Forms.TableLayoutPanel();
            this.lblFreq1 = new System.Windows.Forms.Label();
            this.lblFreq2 = new System.Windows.Forms.Label();
            this.chkSWT = new System.Windows.Forms.CheckBox();
            this.chkVBW = new System.Windows.Forms.CheckBox();
            this.chkRBW = new System.Windows.Forms.CheckBox();
            this.chkATT = new System.Windows.Forms.CheckBox();
            this.lblATT = new System.Windows.Forms.Label();
            this.lblRBW = new System.Windows.Forms.Label();
            this.lblVBW = new System.Windows.Forms.Label();
            this.lblSWT = new System.Windows.Forms.Label();
            this.txtFreq2 = new FreqBox();
            this.txtFreq1 = new FreqBox();
            this.txtRBW = new FreqBox();
            this.txtVBW = new FreqBox();
            this.lblCount = new System.Windows.Forms.Label();
            this.lblMeasureTime = new System.Windows.Forms.Label();
            this.lblPoints = new System.Windows.Forms.Label();
            this.txtCNT = new NumericTextBox();
            this.txtMeasureTime = new NumericTextBox();
            this.txtPTS = new NumericTextBox();
            this.txtSWT = new SecBox();
            this.lblCOUPLE = new System.Windows.Forms.Label();
            this.lblPreamp = new System.Windows.Forms.Label();
            this.chkCenterSpan = new System.Windows.Forms.CheckBox();
            this.cmbCOUPLE = new System.Windows.Forms.ComboBox();
            this.cmbPreamp = new System.Windows.Forms.ComboBox();
            this.txtATT = new NumericUnitBox();
            this.txtRef = new NumericUnitBox();
            this.lblREF = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.txtOFFSET = new NumericUnitBox();
            this.cmbUNIT = new System.Windows.Forms.ComboBox();
            this.tabControl = new System.Windows.Forms.TabControl();
            this.tabTrace1 = new System.Windows.Forms.TabPage();
            this.tlpTrace1 = new System.Windows.Forms.TableLayoutPanel();
            this.lblDET1 = new System.Windows.Forms.Label();
            this.lblMODE1 = new System.Windows.Forms.Label();
            this.cmbDET1 = new System.Windows.Forms.ComboBox();
            this.cmbMODE1 = new System.Windows.Forms.ComboBox();
            this.tabTrace2 = new System.Windows.Forms.TabPage();
            this.tlpTrace2 = new System.Windows.Forms.TableLayoutPanel();
            this.lblDET2 = new System.Windows.Forms.Label();
            this.lblMODE2 = new System.Windows.Forms.Label();
            this.cmbDET2 = new System.Windows.Forms.ComboBox();
            this.cmbMODE2 = new System.Windows.Forms.ComboBox();
            this.tabTrace3 = new System.Windows.Forms.TabPage();
            this.tlpTrace3 = new System.Windows.Forms.TableLayoutPanel();
            this.lblDET3 = new System.Windows.Forms.Label();
            this.lblMODE3 = new System.Windows.Forms.Label();
            this.cmbDET3 = new System.Windows.Forms.ComboBox();
            this.cmbMODE3 = new System.Windows.Forms.ComboBox();
            this.tabTrace4 = new System.Windows.Forms.TabPage();
            this.tlpTrace4 = new System.Windows.Forms.TableLayoutPanel();
            this.lblDET4 = new System.Windows.Forms.Label();
            this.lblMODE4 = new System.Windows.Forms.Label();
            this.cmbDET4 = new System.Windows.Forms.ComboBox();
            this.cmbMODE4 = new System.Windows.Forms.ComboBox();
            this.tabTrace5 = new System.Windows.Forms.TabPage();
            this.tlpTrace5 = new System.Windows.Forms.TableLayoutPanel();
            this.lblDET5 = new System.Windows.Forms.Label();
            this.lblMODE5 = new System.Windows.Forms.Label();
            this.cmbDET5 = new System.Windows.Forms.ComboBox();
            this.cmbMODE5 = new System.Windows.Forms.ComboBox();
            this.tabTrace6 = new System.Windows.Forms.TabPage();
            this.tlpTrace6 = new System.Windows.Forms.TableLayoutPanel();
            this.lblDET6 = new System.Windows.Forms.Label();
            this.lblMODE6 = new System.Windows.Forms.Label();
            this.cmbDET6 = new System.Windows.Forms.ComboBox();
            this.cmbMODE6 = new System.Windows.Forms.ComboBox();
            this.tlpButtons = new System.Windows.Forms.TableLayoutPanel();
            this.tlpInst = new System.Windows.Forms.TableLayoutPanel();
            this.lblModel = new System.Windows.Forms.Label();
            this.lblAddress = new System.Windows.Forms.Label();
            this.cmbInstrument = new System.Windows.Forms.ComboBox();
            this.txtAddress = new System.Windows.Forms.TextBox();
            this.txtError = new System.Windows.Forms.RichTextBox();
            this.tlpCommon.SuspendLayout();
            this.tabControl.SuspendLayout();
            this.tabTrace1.SuspendLayout();
            this.tlpTrace1.SuspendLayout();
            this.tabTrace2.SuspendLayout();
            this.tlpTrace2.SuspendLayout();
            this.tabTrace3.SuspendLayout();
            this.tlpTrace3.SuspendLayout();
            this.tabTrace4.SuspendLayout();
            this.tlpTrace4.SuspendLayout();
            this.tabTrace5.SuspendLayout();
            this.tlpTrace5.SuspendLayout();
            this.tabTrace6.SuspendLayout();
            this.tlpTrace6.SuspendLayout();
            this.tlpInst.SuspendLayout();
            this.SuspendLayout();
            // 
            // tlpCommon
            // 
            this.tlpCommon.AutoScroll = true;
            this.tlpCommon.AutoScrollMargin = new System.Drawing.Size(0, 330);
            this.tlpCommon.AutoSize = true;
            this.tlpCommon.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tlpCommon.ColumnCount = 3;
            this.tlpCommon.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpCommon.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpCommon.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpCommon.Controls.Add(this.lblFreq1, 0, 0);
            this.tlpCommon.Controls.Add(this.lblFreq2, 0, 1);
            this.tlpCommon.Controls.Add(this.chkSWT, 2, 10);
            this.tlpCommon.Controls.Add(this.chkVBW, 2, 9);
            this.tlpCommon.Controls.Add(this.chkRBW, 2, 8);
            this.tlpCommon.Controls.Add(this.chkATT, 2, 7);
            this.tlpCommon.Controls.Add(this.lblATT, 0, 7);
            this.tlpCommon.Controls.Add(this.lblRBW, 0, 8);
            this.tlpCommon.Controls.Add(this.lblVBW, 0, 9);
            this.tlpCommon.Controls.Add(this.lblSWT, 0, 10);
            this.tlpCommon.Controls.Add(this.txtFreq2, 1, 1);
            this.tlpCommon.Controls.Add(this.txtFreq1, 1, 0);
            this.tlpCommon.Controls.Add(this.txtRBW, 1, 8);
            this.tlpCommon.Controls.Add(this.txtVBW, 1, 9);
            this.tlpCommon.Controls.Add(this.lblCount, 0, 11);
            this.tlpCommon.Controls.Add(this.lblMeasureTime, 0, 13);
            this.tlpCommon.Controls.Add(this.lblPoints, 0, 12);
            this.tlpCommon.Controls.Add(this.txtCNT, 1, 11);
            this.tlpCommon.Controls.Add(this.txtMeasureTime, 1, 13);
            this.tlpCommon.Controls.Add(this.txtPTS, 1, 12);
            this.tlpCommon.Controls.Add(this.txtSWT, 1, 10);
            this.tlpCommon.Controls.Add(this.lblCOUPLE, 0, 2);
            this.tlpCommon.Controls.Add(this.lblPreamp, 0, 3);
            this.tlpCommon.Controls.Add(this.chkCenterSpan, 2, 0);
            this.tlpCommon.Controls.Add(this.cmbCOUPLE, 1, 2);
            this.tlpCommon.Controls.Add(this.cmbPreamp, 1, 3);
            this.tlpCommon.Controls.Add(this.txtATT, 1, 7);
            this.tlpCommon.Controls.Add(this.txtRef, 1, 4);
            this.tlpCommon.Controls.Add(this.lblREF, 0, 4);
            this.tlpCommon.Controls.Add(this.label1, 0, 5);
            this.tlpCommon.Controls.Add(this.label2, 0, 6);
            this.tlpCommon.Controls.Add(this.txtOFFSET, 1, 5);
            this.tlpCommon.Controls.Add(this.cmbUNIT, 1, 6);
            this.tlpCommon.Dock = System.Windows.Forms.DockStyle.Top;
            this.tlpCommon.Location = new System.Drawing.Point(0, 101);
            this.tlpCommon.Name = "tlpCommon";
            this.tlpCommon.RowCount = 14;
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpCommon.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpCommon.Size = new System.Drawing.Size(147, 393);
            this.tlpCommon.TabIndex = 1;
            this.tlpCommon.Visible = false;
            // 
            // lblFreq1
            // 
            this.lblFreq1.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblFreq1.AutoSize = true;
            this.lblFreq1.Location = new System.Drawing.Point(3, 7);
            this.lblFreq1.Name = "lblFreq1";
            this.lblFreq1.Size = new System.Drawing.Size(30, 12);
            this.lblFreq1.TabIndex = 0;
            this.lblFreq1.Text = "Start";
            // 
            // lblFreq2
            // 
            this.lblFreq2.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblFreq2.AutoSize = true;
            this.lblFreq2.Location = new System.Drawing.Point(3, 34);
            this.lblFreq2.Name = "lblFreq2";
            this.lblFreq2.Size = new System.Drawing.Size(28, 12);
            this.lblFreq2.TabIndex = 2;
            this.lblFreq2.Text = "Stop";
            // 
            // chkSWT
            // 
            this.chkSWT.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.chkSWT.AutoSize = true;
            this.chkSWT.Location = new System.Drawing.Point(86, 278);
            this.chkSWT.Name = "chkSWT";
            this.chkSWT.Size = new System.Drawing.Size(48, 16);
            this.chkSWT.TabIndex = 19;
            this.chkSWT.Text = "Auto";
            this.chkSWT.UseVisualStyleBackColor = true;
            this.chkSWT.Visible = false;
            // 
            // chkVBW
            // 
            this.chkVBW.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.chkVBW.AutoSize = true;
            this.chkVBW.Location = new System.Drawing.Point(86, 251);
            this.chkVBW.Name = "chkVBW";
            this.chkVBW.Size = new System.Drawing.Size(48, 16);
            this.chkVBW.TabIndex = 16;
            this.chkVBW.Text = "Auto";
            this.chkVBW.UseVisualStyleBackColor = true;
            this.chkVBW.Visible = false;
            // 
            // chkRBW
            // 
            this.chkRBW.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.chkRBW.AutoSize = true;
            this.chkRBW.Location = new System.Drawing.Point(86, 224);
            this.chkRBW.Name = "chkRBW";
            this.chkRBW.Size = new System.Drawing.Size(48, 16);
            this.chkRBW.TabIndex = 13;
            this.chkRBW.Text = "Auto";
            this.chkRBW.UseVisualStyleBackColor = true;
            this.chkRBW.Visible = false;
            // 
            // chkATT
            // 
            this.chkATT.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.chkATT.AutoSize = true;
            this.chkATT.Location = new System.Drawing.Point(86, 200);
            this.chkATT.Name = "chkATT";
            this.chkATT.Size = new System.Drawing.Size(48, 16);
            this.chkATT.TabIndex = 10;
            this.chkATT.Text = "Auto";
            this.chkATT.UseVisualStyleBackColor = true;
            this.chkATT.Visible = false;
            // 
            // lblATT
            // 
            this.lblATT.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblATT.AutoSize = true;
            this.lblATT.Location = new System.Drawing.Point(3, 202);
            this.lblATT.Name = "lblATT";
            this.lblATT.Size = new System.Drawing.Size(27, 12);
            this.lblATT.TabIndex = 8;
            this.lblATT.Text = "ATT";
            // 
            // lblRBW
            // 
            this.lblRBW.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblRBW.AutoSize = true;
            this.lblRBW.Location = new System.Drawing.Point(3, 226);
            this.lblRBW.Name = "lblRBW";
            this.lblRBW.Size = new System.Drawing.Size(30, 12);
            this.lblRBW.TabIndex = 11;
            this.lblRBW.Text = "RBW";
            // 
            // lblVBW
            // 
            this.lblVBW.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblVBW.AutoSize = true;
            this.lblVBW.Location = new System.Drawing.Point(3, 253);
            this.lblVBW.Name = "lblVBW";
            this.lblVBW.Size = new System.Drawing.Size(30, 12);
            this.lblVBW.TabIndex = 14;
            this.lblVBW.Text = "VBW";
            // 
            // lblSWT
            // 
            this.lblSWT.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblSWT.AutoSize = true;
            this.lblSWT.Location = new System.Drawing.Point(3, 280);
            this.lblSWT.Name = "lblSWT";
            this.lblSWT.Size = new System.Drawing.Size(67, 12);
            this.lblSWT.TabIndex = 17;
            this.lblSWT.Text = "Sweep Time";
            // 
            // txtFreq2
            // 
            this.txtFreq2.AllowDecimal = true;
            this.txtFreq2.AllowNegative = false;
            this.txtFreq2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtFreq2.BackColor = System.Drawing.SystemColors.Window;
            this.txtFreq2.Location = new System.Drawing.Point(87, 30);
            this.txtFreq2.Maximum = new decimal(new int[] { 268435455, 1042612833, 542101086, 0 });
            this.txtFreq2.Minimum = new decimal(new int[] { 0, 0, 0, 0 });
            this.txtFreq2.Name = "txtFreq2";
            this.txtFreq2.Size = new System.Drawing.Size(1, 21);
            this.txtFreq2.TabIndex = 3;
            this.txtFreq2.Text = "freqBox1";
            this.txtFreq2.Value = new decimal(new int[] { 0, 0, 0, 0 });
            // 
            // txtFreq1
            // 
            this.txtFreq1.AllowDecimal = true;
            this.txtFreq1.AllowNegative = false;
            this.txtFreq1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtFreq1.BackColor = System.Drawing.SystemColors.Window;
            this.txtFreq1.Location = new System.Drawing.Point(87, 3);
            this.txtFreq1.Maximum = new decimal(new int[] { 268435455, 1042612833, 542101086, 0 });
            this.txtFreq1.Minimum = new decimal(new int[] { 0, 0, 0, 0 });
            this.txtFreq1.Name = "txtFreq1";
            this.txtFreq1.Size = new System.Drawing.Size(1, 21);
            this.txtFreq1.TabIndex = 1;
            this.txtFreq1.Text = "freqBox2";
            this.txtFreq1.Value = new decimal(new int[] { 0, 0, 0, 0 });
            // 
            // txtRBW
            // 
            this.txtRBW.AllowDecimal = true;
            this.txtRBW.AllowNegative = false;
            this.txtRBW.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtRBW.BackColor = System.Drawing.SystemColors.Window;
            this.txtRBW.Location = new System.Drawing.Point(87, 222);
            this.txtRBW.Maximum = new decimal(new int[] { 268435455, 1042612833, 542101086, 0 });
            this.txtRBW.Minimum = new decimal(new int[] { 0, 0, 0, 0 });
            this.txtRBW.Name = "txtRBW";
            this.txtRBW.Size = new System.Drawing.Size(1, 21);
            this.txtRBW.TabIndex = 12;
            this.txtRBW.Text = "freqBox3";
            this.txtRBW.Value = new decimal(new int[] { 0, 0, 0, 0 });
            // 
            // txtVBW
            // 
            this.txtVBW.AllowDecimal = true;
            this.txtVBW.AllowNegative = false;
            this.txtVBW.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtVBW.BackColor = System.Drawing.SystemColors.Window;
            this.txtVBW.Location = new System.Drawing.Point(87, 249);
            this.txtVBW.Maximum = new decimal(new int[] { 268435455, 1042612833, 542101086, 0 });
            this.txtVBW.Minimum = new decimal(new int[] { 0, 0, 0, 0 });
            this.txtVBW.Name = "txtVBW";
            this.txtVBW.Size = new System.Drawing.Size(1, 21);
            this.txtVBW.TabIndex = 15;
            this.txtVBW.Text = "freqBox4";
            this.txtVBW.Value = new decimal(new int[] { 0, 0, 0, 0 });
            // 
            // lblCount
            // 
            this.lblCount.AutoSize = true;
            this.lblCount.Location = new System.Drawing.Point(3, 306);
            this.lblCount.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblCount.Name = "lblCount";
            this.lblCount.Size = new System.Drawing.Size(78, 12);
            this.lblCount.TabIndex = 20;
            this.lblCount.Text = "Sweep Counts";
            // 
            // lblMeasureTime
            // 
            this.lblMeasureTime.AutoSize = true;
            this.lblMeasureTime.Location = new System.Drawing.Point(3, 368);
            this.lblMeasureTime.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblMeasureTime.Name = "lblMeasureTime";
            this.lblMeasureTime.Size = new System.Drawing.Size(77, 12);
            this.lblMeasureTime.TabIndex = 24;
            this.lblMeasureTime.Text = "Measure Time";
            this.lblMeasureTime.Visible = false;
            // 
            // lblPoints
            // 
            this.lblPoints.AutoSize = true;
            this.lblPoints.Location = new System.Drawing.Point(3, 337);
            this.lblPoints.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblPoints.Name = "lblPoints";
            this.lblPoints.Size = new System.Drawing.Size(74, 12);
            this.lblPoints.TabIndex = 22;
            this.lblPoints.Text = "Sweep Points";
            // 
            // txtCNT
            // 
            this.txtCNT.AllowDecimal = false;
            this.txtCNT.AllowNegative = false;
            this.txtCNT.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtCNT.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtCNT.Location = new System.Drawing.Point(87, 303);
            this.txtCNT.Margin = new System.Windows.Forms.Padding(3, 3, 3, 9);
            this.txtCNT.Maximum = new decimal(new int[] { 268435455, 1042612833, 542101086, 0 });
            this.txtCNT.Minimum = new decimal(new int[] { 0, 0, 0, 0 });
            this.txtCNT.Name = "txtCNT";
            this.txtCNT.Size = new System.Drawing.Size(1, 19);
            this.txtCNT.TabIndex = 21;
            this.txtCNT.Text = "0";
            this.txtCNT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtCNT.Value = new decimal(new int[] { 0, 0, 0, 0 });
            // 
            // txtMeasureTime
            // 
            this.txtMeasureTime.AllowDecimal = false;
            this.txtMeasureTime.AllowNegative = false;
            this.txtMeasureTime.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtMeasureTime.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtMeasureTime.Location = new System.Drawing.Point(87, 365);
            this.txtMeasureTime.Margin = new System.Windows.Forms.Padding(3, 3, 3, 9);
            this.txtMeasureTime.Maximum = new decimal(new int[] { 268435455, 1042612833, 542101086, 0 });
            this.txtMeasureTime.Minimum = new decimal(new int[] { 0, 0, 0, 0 });
            this.txtMeasureTime.Name = "txtMeasureTime";
            this.txtMeasureTime.Size = new System.Drawing.Size(1, 19);
            this.txtMeasureTime.TabIndex = 25;
            this.txtMeasureTime.Text = "0";
            this.txtMeasureTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtMeasureTime.Value = new decimal(new int[] { 0, 0, 0, 0 });
            this.txtMeasureTime.Visible = false;
            // 
            // txtPTS
            // 
            this.txtPTS.AllowDecimal = false;
            this.txtPTS.AllowNegative = false;
            this.txtPTS.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtPTS.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtPTS.Location = new System.Drawing.Point(87, 334);
            this.txtPTS.Margin = new System.Windows.Forms.Padding(3, 3, 3, 9);
            this.txtPTS.Maximum = new decimal(new int[] { 268435455, 1042612833, 542101086, 0 });
            this.txtPTS.Minimum = new decimal(new int[] { 0, 0, 0, 0 });
            this.txtPTS.Name = "txtPTS";
            this.txtPTS.Size = new System.Drawing.Size(1, 19);
            this.txtPTS.TabIndex = 23;
            this.txtPTS.Text = "0";
            this.txtPTS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtPTS.Value = new decimal(new int[] { 0, 0, 0, 0 });
            // 
            // txtSWT
            // 
            this.txtSWT.AllowDecimal = false;
            this.txtSWT.AllowNegative = false;
            this.txtSWT.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtSWT.BackColor = System.Drawing.SystemColors.Window;
            this.txtSWT.Location = new System.Drawing.Point(87, 276);
            this.txtSWT.Maximum = new decimal(new int[] { 268435455, 1042612833, 542101086, 0 });
            this.txtSWT.Minimum = new decimal(new int[] { 0, 0, 0, 0 });
            this.txtSWT.Name = "txtSWT";
            this.txtSWT.Size = new System.Drawing.Size(1, 21);
            this.txtSWT.TabIndex = 18;
            this.txtSWT.Text = "secBox1";
            this.txtSWT.Value = new decimal(new int[] { 0, 0, 0, 0 });
            // 
            // lblCOUPLE
            // 
            this.lblCOUPLE.AutoSize = true;
            this.lblCOUPLE.Location = new System.Drawing.Point(3, 60);
            this.lblCOUPLE.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblCOUPLE.Name = "lblCOUPLE";
            this.lblCOUPLE.Size = new System.Drawing.Size(49, 12);
            this.lblCOUPLE.TabIndex = 26;
            this.lblCOUPLE.Text = "Coupling";
            // 
            // lblPreamp
            // 
            this.lblPreamp.AutoSize = true;
            this.lblPreamp.Location = new System.Drawing.Point(3, 95);
            this.lblPreamp.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblPreamp.Name = "lblPreamp";
            this.lblPreamp.Size = new System.Drawing.Size(43, 12);
            this.lblPreamp.TabIndex = 27;
            this.lblPreamp.Text = "Preamp";
            // 
            // chkCenterSpan
            // 
            this.chkCenterSpan.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.chkCenterSpan.AutoSize = true;
            this.chkCenterSpan.Location = new System.Drawing.Point(86, 13);
            this.chkCenterSpan.Name = "chkCenterSpan";
            this.tlpCommon.SetRowSpan(this.chkCenterSpan, 2);
            this.chkCenterSpan.Size = new System.Drawing.Size(58, 28);
            this.chkCenterSpan.TabIndex = 4;
            this.chkCenterSpan.Text = "Center\r\nSpan";
            this.chkCenterSpan.UseVisualStyleBackColor = true;
            this.chkCenterSpan.Visible = false;
            // 
            // cmbCOUPLE
            // 
            this.cmbCOUPLE.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.cmbCOUPLE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbCOUPLE.FormattingEnabled = true;
            this.cmbCOUPLE.Location = new System.Drawing.Point(87, 57);
            this.cmbCOUPLE.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbCOUPLE.Name = "cmbCOUPLE";
            this.cmbCOUPLE.Size = new System.Drawing.Size(1, 20);
            this.cmbCOUPLE.TabIndex = 28;
            // 
            // cmbPreamp
            // 
            this.cmbPreamp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.cmbPreamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbPreamp.FormattingEnabled = true;
            this.cmbPreamp.Location = new System.Drawing.Point(87, 92);
            this.cmbPreamp.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbPreamp.Name = "cmbPreamp";
            this.cmbPreamp.Size = new System.Drawing.Size(1, 20);
            this.cmbPreamp.TabIndex = 29;
            // 
            // txtATT
            // 
            this.txtATT.AllowDecimal = false;
            this.txtATT.AllowNegative = false;
            this.txtATT.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtATT.BackColor = System.Drawing.SystemColors.Window;
            this.txtATT.Location = new System.Drawing.Point(87, 201);
            this.txtATT.Maximum = new decimal(new int[] { 268435455, 1042612833, 542101086, 0 });
            this.txtATT.Minimum = new decimal(new int[] { 0, 0, 0, 0 });
            this.txtATT.Name = "txtATT";
            this.txtATT.Size = new System.Drawing.Size(1, 13);
            this.txtATT.TabIndex = 9;
            this.txtATT.Unit = "dB";
            this.txtATT.Value = new decimal(new int[] { 0, 0, 0, 0 });
            // 
            // txtRef
            // 
            this.txtRef.AllowDecimal = false;
            this.txtRef.AllowNegative = true;
            this.txtRef.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtRef.BackColor = System.Drawing.SystemColors.Window;
            this.txtRef.Location = new System.Drawing.Point(87, 127);
            this.txtRef.Maximum = new decimal(new int[] { 268435455, 1042612833, 542101086, 0 });
            this.txtRef.Minimum = new decimal(new int[] { 0, 0, 0, 0 });
            this.txtRef.Name = "txtRef";
            this.txtRef.Size = new System.Drawing.Size(1, 13);
            this.txtRef.TabIndex = 7;
            this.txtRef.Text = "20";
            this.txtRef.Unit = "dBm";
            this.txtRef.Value = new decimal(new int[] { 0, 0, 0, 0 });
            // 
            // lblREF
            // 
            this.lblREF.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblREF.AutoSize = true;
            this.lblREF.Location = new System.Drawing.Point(3, 127);
            this.lblREF.Name = "lblREF";
            this.lblREF.Size = new System.Drawing.Size(57, 12);
            this.lblREF.TabIndex = 6;
            this.lblREF.Text = "Reference";
            // 
            // label1
            // 
            this.label1.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(3, 146);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(37, 12);
            this.label1.TabIndex = 30;
            this.label1.Text = "Offset";
            // 
            // label2
            // 
            this.label2.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(3, 176);
            this.label2.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(37, 12);
            this.label2.TabIndex = 31;
            this.label2.Text = "Y Unit";
            // 
            // txtOFFSET
            // 
            this.txtOFFSET.AllowDecimal = false;
            this.txtOFFSET.AllowNegative = true;
            this.txtOFFSET.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtOFFSET.BackColor = System.Drawing.SystemColors.Window;
            this.txtOFFSET.Location = new System.Drawing.Point(87, 146);
            this.txtOFFSET.Maximum = new decimal(new int[] { 200, 0, 0, 0 });
            this.txtOFFSET.Minimum = new decimal(new int[] { 200, 0, 0, -2147483648 });
            this.txtOFFSET.Name = "txtOFFSET";
            this.txtOFFSET.Size = new System.Drawing.Size(1, 13);
            this.txtOFFSET.TabIndex = 32;
            this.txtOFFSET.Text = "numericUnitBox1";
            this.txtOFFSET.Unit = "dB";
            this.txtOFFSET.Value = new decimal(new int[] { 0, 0, 0, 0 });
            // 
            // cmbUNIT
            // 
            this.cmbUNIT.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.cmbUNIT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbUNIT.FormattingEnabled = true;
            this.cmbUNIT.Location = new System.Drawing.Point(87, 165);
            this.cmbUNIT.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbUNIT.Name = "cmbUNIT";
            this.cmbUNIT.Size = new System.Drawing.Size(1, 20);
            this.cmbUNIT.TabIndex = 33;
            // 
            // tabControl
            // 
            this.tabControl.Controls.Add(this.tabTrace1);
            this.tabControl.Controls.Add(this.tabTrace2);
            this.tabControl.Controls.Add(this.tabTrace3);
            this.tabControl.Controls.Add(this.tabTrace4);
            this.tabControl.Controls.Add(this.tabTrace5);
            this.tabControl.Controls.Add(this.tabTrace6);
            this.tabControl.Dock = System.Windows.Forms.DockStyle.Top;
            this.tabControl.Location = new System.Drawing.Point(0, 494);
            this.tabControl.Name = "tabControl";
            this.tabControl.SelectedIndex = 0;
            this.tabControl.Size = new System.Drawing.Size(147, 120);
            this.tabControl.TabIndex = 2;
            this.tabControl.Visible = false;
            // 
            // tabTrace1
            // 
            this.tabTrace1.Controls.Add(this.tlpTrace1);
            this.tabTrace1.Location = new System.Drawing.Point(4, 22);
            this.tabTrace1.Name = "tabTrace1";
            this.tabTrace1.Size = new System.Drawing.Size(139, 94);
            this.tabTrace1.TabIndex = 0;
            this.tabTrace1.Text = "Trace1";
            this.tabTrace1.UseVisualStyleBackColor = true;
            // 
            // tlpTrace1
            // 
            this.tlpTrace1.AutoSize = true;
            this.tlpTrace1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tlpTrace1.ColumnCount = 2;
            this.tlpTrace1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpTrace1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpTrace1.Controls.Add(this.lblDET1, 0, 0);
            this.tlpTrace1.Controls.Add(this.lblMODE1, 0, 1);
            this.tlpTrace1.Controls.Add(this.cmbDET1, 1, 0);
            this.tlpTrace1.Controls.Add(this.cmbMODE1, 1, 1);
            this.tlpTrace1.Dock = System.Windows.Forms.DockStyle.Left;
            this.tlpTrace1.Location = new System.Drawing.Point(0, 0);
            this.tlpTrace1.Name = "tlpTrace1";
            this.tlpTrace1.RowCount = 2;
            this.tlpTrace1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTrace1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTrace1.Size = new System.Drawing.Size(182, 94);
            this.tlpTrace1.TabIndex = 0;
            // 
            // lblDET1
            // 
            this.lblDET1.AutoSize = true;
            this.lblDET1.Location = new System.Drawing.Point(3, 6);
            this.lblDET1.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblDET1.Name = "lblDET1";
            this.lblDET1.Size = new System.Drawing.Size(49, 12);
            this.lblDET1.TabIndex = 0;
            this.lblDET1.Text = "Detector";
            // 
            // lblMODE1
            // 
            this.lblMODE1.AutoSize = true;
            this.lblMODE1.Location = new System.Drawing.Point(3, 53);
            this.lblMODE1.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblMODE1.Name = "lblMODE1";
            this.lblMODE1.Size = new System.Drawing.Size(32, 12);
            this.lblMODE1.TabIndex = 2;
            this.lblMODE1.Text = "Mode";
            // 
            // cmbDET1
            // 
            this.cmbDET1.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbDET1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDET1.FormattingEnabled = true;
            this.cmbDET1.Items.AddRange(new object[] { "Normal", "Positive", "Negative", "Sample", "Average" });
            this.cmbDET1.Location = new System.Drawing.Point(58, 9);
            this.cmbDET1.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbDET1.Name = "cmbDET1";
            this.cmbDET1.Size = new System.Drawing.Size(121, 20);
            this.cmbDET1.TabIndex = 1;
            // 
            // cmbMODE1
            // 
            this.cmbMODE1.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbMODE1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMODE1.FormattingEnabled = true;
            this.cmbMODE1.Items.AddRange(new object[] { "ClearWrite", "Average", "MaxHold", "MinHold" });
            this.cmbMODE1.Location = new System.Drawing.Point(58, 56);
            this.cmbMODE1.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbMODE1.Name = "cmbMODE1";
            this.cmbMODE1.Size = new System.Drawing.Size(121, 20);
            this.cmbMODE1.TabIndex = 3;
            // 
            // tabTrace2
            // 
            this.tabTrace2.Controls.Add(this.tlpTrace2);
            this.tabTrace2.Location = new System.Drawing.Point(4, 22);
            this.tabTrace2.Name = "tabTrace2";
            this.tabTrace2.Size = new System.Drawing.Size(139, 94);
            this.tabTrace2.TabIndex = 1;
            this.tabTrace2.Text = "Trace2";
            this.tabTrace2.UseVisualStyleBackColor = true;
            // 
            // tlpTrace2
            // 
            this.tlpTrace2.AutoSize = true;
            this.tlpTrace2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tlpTrace2.ColumnCount = 2;
            this.tlpTrace2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpTrace2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpTrace2.Controls.Add(this.lblDET2, 0, 0);
            this.tlpTrace2.Controls.Add(this.lblMODE2, 0, 1);
            this.tlpTrace2.Controls.Add(this.cmbDET2, 1, 0);
            this.tlpTrace2.Controls.Add(this.cmbMODE2, 1, 1);
            this.tlpTrace2.Dock = System.Windows.Forms.DockStyle.Left;
            this.tlpTrace2.Location = new System.Drawing.Point(0, 0);
            this.tlpTrace2.Name = "tlpTrace2";
            this.tlpTrace2.RowCount = 2;
            this.tlpTrace2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTrace2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTrace2.Size = new System.Drawing.Size(182, 94);
            this.tlpTrace2.TabIndex = 0;
            // 
            // lblDET2
            // 
            this.lblDET2.AutoSize = true;
            this.lblDET2.Location = new System.Drawing.Point(3, 6);
            this.lblDET2.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblDET2.Name = "lblDET2";
            this.lblDET2.Size = new System.Drawing.Size(49, 12);
            this.lblDET2.TabIndex = 0;
            this.lblDET2.Text = "Detector";
            // 
            // lblMODE2
            // 
            this.lblMODE2.AutoSize = true;
            this.lblMODE2.Location = new System.Drawing.Point(3, 53);
            this.lblMODE2.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblMODE2.Name = "lblMODE2";
            this.lblMODE2.Size = new System.Drawing.Size(32, 12);
            this.lblMODE2.TabIndex = 2;
            this.lblMODE2.Text = "Mode";
            // 
            // cmbDET2
            // 
            this.cmbDET2.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbDET2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDET2.FormattingEnabled = true;
            this.cmbDET2.Items.AddRange(new object[] { "Normal", "Positive", "Negative", "Sample", "Average" });
            this.cmbDET2.Location = new System.Drawing.Point(58, 9);
            this.cmbDET2.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbDET2.Name = "cmbDET2";
            this.cmbDET2.Size = new System.Drawing.Size(121, 20);
            this.cmbDET2.TabIndex = 1;
            // 
            // cmbMODE2
            // 
            this.cmbMODE2.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbMODE2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMODE2.FormattingEnabled = true;
            this.cmbMODE2.Items.AddRange(new object[] { "ClearWrite", "Average", "MaxHold", "MinHold" });
            this.cmbMODE2.Location = new System.Drawing.Point(58, 56);
            this.cmbMODE2.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbMODE2.Name = "cmbMODE2";
            this.cmbMODE2.Size = new System.Drawing.Size(121, 20);
            this.cmbMODE2.TabIndex = 3;
            // 
            // tabTrace3
            // 
            this.tabTrace3.Controls.Add(this.tlpTrace3);
            this.tabTrace3.Location = new System.Drawing.Point(4, 22);
            this.tabTrace3.Name = "tabTrace3";
            this.tabTrace3.Size = new System.Drawing.Size(139, 94);
            this.tabTrace3.TabIndex = 2;
            this.tabTrace3.Text = "Trace3";
            this.tabTrace3.UseVisualStyleBackColor = true;
            // 
            // tlpTrace3
            // 
            this.tlpTrace3.AutoSize = true;
            this.tlpTrace3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tlpTrace3.ColumnCount = 2;
            this.tlpTrace3.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpTrace3.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpTrace3.Controls.Add(this.lblDET3, 0, 0);
            this.tlpTrace3.Controls.Add(this.lblMODE3, 0, 1);
            this.tlpTrace3.Controls.Add(this.cmbDET3, 1, 0);
            this.tlpTrace3.Controls.Add(this.cmbMODE3, 1, 1);
            this.tlpTrace3.Dock = System.Windows.Forms.DockStyle.Left;
            this.tlpTrace3.Location = new System.Drawing.Point(0, 0);
            this.tlpTrace3.Name = "tlpTrace3";
            this.tlpTrace3.RowCount = 2;
            this.tlpTrace3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTrace3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTrace3.Size = new System.Drawing.Size(182, 94);
            this.tlpTrace3.TabIndex = 0;
            // 
            // lblDET3
            // 
            this.lblDET3.AutoSize = true;
            this.lblDET3.Location = new System.Drawing.Point(3, 6);
            this.lblDET3.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblDET3.Name = "lblDET3";
            this.lblDET3.Size = new System.Drawing.Size(49, 12);
            this.lblDET3.TabIndex = 0;
            this.lblDET3.Text = "Detector";
            // 
            // lblMODE3
            // 
            this.lblMODE3.AutoSize = true;
            this.lblMODE3.Location = new System.Drawing.Point(3, 53);
            this.lblMODE3.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblMODE3.Name = "lblMODE3";
            this.lblMODE3.Size = new System.Drawing.Size(32, 12);
            this.lblMODE3.TabIndex = 2;
            this.lblMODE3.Text = "Mode";
            // 
            // cmbDET3
            // 
            this.cmbDET3.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbDET3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDET3.FormattingEnabled = true;
            this.cmbDET3.Items.AddRange(new object[] { "Normal", "Positive", "Negative", "Sample", "Average" });
            this.cmbDET3.Location = new System.Drawing.Point(58, 9);
            this.cmbDET3.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbDET3.Name = "cmbDET3";
            this.cmbDET3.Size = new System.Drawing.Size(121, 20);
            this.cmbDET3.TabIndex = 1;
            // 
            // cmbMODE3
            // 
            this.cmbMODE3.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbMODE3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMODE3.FormattingEnabled = true;
            this.cmbMODE3.Items.AddRange(new object[] { "ClearWrite", "Average", "MaxHold", "MinHold" });
            this.cmbMODE3.Location = new System.Drawing.Point(58, 56);
            this.cmbMODE3.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbMODE3.Name = "cmbMODE3";
            this.cmbMODE3.Size = new System.Drawing.Size(121, 20);
            this.cmbMODE3.TabIndex = 3;
            // 
            // tabTrace4
            // 
            this.tabTrace4.Controls.Add(this.tlpTrace4);
            this.tabTrace4.Location = new System.Drawing.Point(4, 22);
            this.tabTrace4.Name = "tabTrace4";
            this.tabTrace4.Size = new System.Drawing.Size(139, 94);
            this.tabTrace4.TabIndex = 3;
            this.tabTrace4.Text = "Trace4";
            this.tabTrace4.UseVisualStyleBackColor = true;
            // 
            // tlpTrace4
            // 
            this.tlpTrace4.AutoSize = true;
            this.tlpTrace4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tlpTrace4.ColumnCount = 2;
            this.tlpTrace4.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpTrace4.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpTrace4.Controls.Add(this.lblDET4, 0, 0);
            this.tlpTrace4.Controls.Add(this.lblMODE4, 0, 1);
            this.tlpTrace4.Controls.Add(this.cmbDET4, 1, 0);
            this.tlpTrace4.Controls.Add(this.cmbMODE4, 1, 1);
            this.tlpTrace4.Dock = System.Windows.Forms.DockStyle.Left;
            this.tlpTrace4.Location = new System.Drawing.Point(0, 0);
            this.tlpTrace4.Name = "tlpTrace4";
            this.tlpTrace4.RowCount = 2;
            this.tlpTrace4.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTrace4.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTrace4.Size = new System.Drawing.Size(182, 94);
            this.tlpTrace4.TabIndex = 0;
            // 
            // lblDET4
            // 
            this.lblDET4.AutoSize = true;
            this.lblDET4.Location = new System.Drawing.Point(3, 6);
            this.lblDET4.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblDET4.Name = "lblDET4";
            this.lblDET4.Size = new System.Drawing.Size(49, 12);
            this.lblDET4.TabIndex = 0;
            this.lblDET4.Text = "Detector";
            // 
            // lblMODE4
            // 
            this.lblMODE4.AutoSize = true;
            this.lblMODE4.Location = new System.Drawing.Point(3, 53);
            this.lblMODE4.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblMODE4.Name = "lblMODE4";
            this.lblMODE4.Size = new System.Drawing.Size(32, 12);
            this.lblMODE4.TabIndex = 2;
            this.lblMODE4.Text = "Mode";
            // 
            // cmbDET4
            // 
            this.cmbDET4.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbDET4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDET4.FormattingEnabled = true;
            this.cmbDET4.Items.AddRange(new object[] { "Normal", "Positive", "Negative", "Sample", "Average" });
            this.cmbDET4.Location = new System.Drawing.Point(58, 9);
            this.cmbDET4.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbDET4.Name = "cmbDET4";
            this.cmbDET4.Size = new System.Drawing.Size(121, 20);
            this.cmbDET4.TabIndex = 1;
            // 
            // cmbMODE4
            // 
            this.cmbMODE4.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbMODE4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMODE4.FormattingEnabled = true;
            this.cmbMODE4.Items.AddRange(new object[] { "ClearWrite", "Average", "MaxHold", "MinHold" });
            this.cmbMODE4.Location = new System.Drawing.Point(58, 56);
            this.cmbMODE4.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbMODE4.Name = "cmbMODE4";
            this.cmbMODE4.Size = new System.Drawing.Size(121, 20);
            this.cmbMODE4.TabIndex = 3;
            // 
            // tabTrace5
            // 
            this.tabTrace5.Controls.Add(this.tlpTrace5);
            this.tabTrace5.Location = new System.Drawing.Point(4, 22);
            this.tabTrace5.Name = "tabTrace5";
            this.tabTrace5.Size = new System.Drawing.Size(139, 94);
            this.tabTrace5.TabIndex = 4;
            this.tabTrace5.Text = "Trace5";
            this.tabTrace5.UseVisualStyleBackColor = true;
            // 
            // tlpTrace5
            // 
            this.tlpTrace5.AutoSize = true;
            this.tlpTrace5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tlpTrace5.ColumnCount = 2;
            this.tlpTrace5.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpTrace5.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpTrace5.Controls.Add(this.lblDET5, 0, 0);
            this.tlpTrace5.Controls.Add(this.lblMODE5, 0, 1);
            this.tlpTrace5.Controls.Add(this.cmbDET5, 1, 0);
            this.tlpTrace5.Controls.Add(this.cmbMODE5, 1, 1);
            this.tlpTrace5.Dock = System.Windows.Forms.DockStyle.Left;
            this.tlpTrace5.Location = new System.Drawing.Point(0, 0);
            this.tlpTrace5.Name = "tlpTrace5";
            this.tlpTrace5.RowCount = 2;
            this.tlpTrace5.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTrace5.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTrace5.Size = new System.Drawing.Size(182, 94);
            this.tlpTrace5.TabIndex = 0;
            // 
            // lblDET5
            // 
            this.lblDET5.AutoSize = true;
            this.lblDET5.Location = new System.Drawing.Point(3, 6);
            this.lblDET5.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblDET5.Name = "lblDET5";
            this.lblDET5.Size = new System.Drawing.Size(49, 12);
            this.lblDET5.TabIndex = 0;
            this.lblDET5.Text = "Detector";
            // 
            // lblMODE5
            // 
            this.lblMODE5.AutoSize = true;
            this.lblMODE5.Location = new System.Drawing.Point(3, 53);
            this.lblMODE5.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblMODE5.Name = "lblMODE5";
            this.lblMODE5.Size = new System.Drawing.Size(32, 12);
            this.lblMODE5.TabIndex = 2;
            this.lblMODE5.Text = "Mode";
            // 
            // cmbDET5
            // 
            this.cmbDET5.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbDET5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDET5.FormattingEnabled = true;
            this.cmbDET5.Items.AddRange(new object[] { "Normal", "Positive", "Negative", "Sample", "Average" });
            this.cmbDET5.Location = new System.Drawing.Point(58, 9);
            this.cmbDET5.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbDET5.Name = "cmbDET5";
            this.cmbDET5.Size = new System.Drawing.Size(121, 20);
            this.cmbDET5.TabIndex = 1;
            // 
            // cmbMODE5
            // 
            this.cmbMODE5.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbMODE5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMODE5.FormattingEnabled = true;
            this.cmbMODE5.Items.AddRange(new object[] { "ClearWrite", "Average", "MaxHold", "MinHold" });
            this.cmbMODE5.Location = new System.Drawing.Point(58, 56);
            this.cmbMODE5.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbMODE5.Name = "cmbMODE5";
            this.cmbMODE5.Size = new System.Drawing.Size(121, 20);
            this.cmbMODE5.TabIndex = 3;
            // 
            // tabTrace6
            // 
            this.tabTrace6.Controls.Add(this.tlpTrace6);
            this.tabTrace6.Location = new System.Drawing.Point(4, 22);
            this.tabTrace6.Name = "tabTrace6";
            this.tabTrace6.Size = new System.Drawing.Size(139, 94);
            this.tabTrace6.TabIndex = 5;
            this.tabTrace6.Text = "Trace6";
            this.tabTrace6.UseVisualStyleBackColor = true;
            // 
            // tlpTrace6
            // 
            this.tlpTrace6.AutoSize = true;
            this.tlpTrace6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tlpTrace6.ColumnCount = 2;
            this.tlpTrace6.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpTrace6.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpTrace6.Controls.Add(this.lblDET6, 0, 0);
            this.tlpTrace6.Controls.Add(this.lblMODE6, 0, 1);
            this.tlpTrace6.Controls.Add(this.cmbDET6, 1, 0);
            this.tlpTrace6.Controls.Add(this.cmbMODE6, 1, 1);
            this.tlpTrace6.Dock = System.Windows.Forms.DockStyle.Left;
            this.tlpTrace6.Location = new System.Drawing.Point(0, 0);
            this.tlpTrace6.Name = "tlpTrace6";
            this.tlpTrace6.RowCount = 2;
            this.tlpTrace6.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTrace6.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpTrace6.Size = new System.Drawing.Size(182, 94);
            this.tlpTrace6.TabIndex = 0;
            // 
            // lblDET6
            // 
            this.lblDET6.AutoSize = true;
            this.lblDET6.Location = new System.Drawing.Point(3, 6);
            this.lblDET6.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblDET6.Name = "lblDET6";
            this.lblDET6.Size = new System.Drawing.Size(49, 12);
            this.lblDET6.TabIndex = 0;
            this.lblDET6.Text = "Detector";
            // 
            // lblMODE6
            // 
            this.lblMODE6.AutoSize = true;
            this.lblMODE6.Location = new System.Drawing.Point(3, 53);
            this.lblMODE6.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblMODE6.Name = "lblMODE6";
            this.lblMODE6.Size = new System.Drawing.Size(32, 12);
            this.lblMODE6.TabIndex = 2;
            this.lblMODE6.Text = "Mode";
            // 
            // cmbDET6
            // 
            this.cmbDET6.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbDET6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDET6.FormattingEnabled = true;
            this.cmbDET6.Items.AddRange(new object[] { "Normal", "Positive", "Negative", "Sample", "Average" });
            this.cmbDET6.Location = new System.Drawing.Point(58, 9);
            this.cmbDET6.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbDET6.Name = "cmbDET6";
            this.cmbDET6.Size = new System.Drawing.Size(121, 20);
            this.cmbDET6.TabIndex = 1;
            // 
            // cmbMODE6
            // 
            this.cmbMODE6.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbMODE6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMODE6.FormattingEnabled = true;
            this.cmbMODE6.Items.AddRange(new object[] { "ClearWrite", "Average", "MaxHold", "MinHold" });
            this.cmbMODE6.Location = new System.Drawing.Point(58, 56);
            this.cmbMODE6.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbMODE6.Name = "cmbMODE6";
            this.cmbMODE6.Size = new System.Drawing.Size(121, 20);
            this.cmbMODE6.TabIndex = 3;
            // 
            // tlpButtons
            // 
            this.tlpButtons.AutoSize = true;
            this.tlpButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tlpButtons.ColumnCount = 4;
            this.tlpButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.tlpButtons.Location = new System.Drawing.Point(0, 637);
            this.tlpButtons.Name = "tlpButtons";
            this.tlpButtons.Padding = new System.Windows.Forms.Padding(0, 3, 0, 0);
            this.tlpButtons.RowCount = 1;
            this.tlpButtons.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpButtons.Size = new System.Drawing.Size(147, 3);
            this.tlpButtons.TabIndex = 3;
            // 
            // tlpInst
            // 
            this.tlpInst.AutoSize = true;
            this.tlpInst.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tlpInst.ColumnCount = 2;
            this.tlpInst.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlpInst.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpInst.Controls.Add(this.lblModel, 0, 0);
            this.tlpInst.Controls.Add(this.lblAddress, 0, 1);
            this.tlpInst.Controls.Add(this.cmbInstrument, 1, 0);
            this.tlpInst.Controls.Add(this.txtAddress, 1, 1);
            this.tlpInst.Dock = System.Windows.Forms.DockStyle.Top;
            this.tlpInst.Location = new System.Drawing.Point(0, 35);
            this.tlpInst.Name = "tlpInst";
            this.tlpInst.RowCount = 2;
            this.tlpInst.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpInst.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpInst.Size = new System.Drawing.Size(147, 66);
            this.tlpInst.TabIndex = 0;
            // 
            // lblModel
            // 
            this.lblModel.AutoSize = true;
            this.lblModel.Location = new System.Drawing.Point(3, 6);
            this.lblModel.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblModel.Name = "lblModel";
            this.lblModel.Size = new System.Drawing.Size(35, 12);
            this.lblModel.TabIndex = 0;
            this.lblModel.Text = "Model";
            // 
            // lblAddress
            // 
            this.lblAddress.AutoSize = true;
            this.lblAddress.Location = new System.Drawing.Point(3, 41);
            this.lblAddress.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblAddress.Name = "lblAddress";
            this.lblAddress.Size = new System.Drawing.Size(47, 12);
            this.lblAddress.TabIndex = 1;
            this.lblAddress.Text = "Address";
            // 
            // cmbInstrument
            // 
            this.cmbInstrument.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.cmbInstrument.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbInstrument.FormattingEnabled = true;
            this.cmbInstrument.Location = new System.Drawing.Point(56, 3);
            this.cmbInstrument.Margin = new System.Windows.Forms.Padding(3, 3, 3, 12);
            this.cmbInstrument.Name = "cmbInstrument";
            this.cmbInstrument.Size = new System.Drawing.Size(173, 20);
            this.cmbInstrument.TabIndex = 2;
            // 
            // txtAddress
            // 
            this.txtAddress.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.txtAddress.Location = new System.Drawing.Point(56, 38);
            this.txtAddress.Margin = new System.Windows.Forms.Padding(3, 3, 3, 9);
            this.txtAddress.Name = "txtAddress";
            this.txtAddress.Size = new System.Drawing.Size(88, 19);
            this.txtAddress.TabIndex = 3;
            this.txtAddress.TextChanged += new System.EventHandler(this.txtAddress_TextChanged);
            // 
            // txtError
            // 
            this.txtError.BackColor = System.Drawing.Color.Red;
            this.txtError.Dock = System.Windows.Forms.DockStyle.Top;
            this.txtError.ForeColor = System.Drawing.Color.White;
            this.txtError.Location = new System.Drawing.Point(0, 0);
            this.txtError.Name = "txtError";
            this.txtError.ReadOnly = true;
            this.txtError.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical;
            this.txtError.Size = new System.Drawing.Size(147, 35);
            this.txtError.TabIndex = 4;
            this.txtError.Text = "";
            this.txtError.Visible = false;
            // 
            // SpectrumAnalyzerConfiguration
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.AutoScroll = true;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.tabControl);
            this.Controls.Add(this.tlpCommon);
            this.Controls.Add(this.tlpButtons);
            this.Controls.Add(this.tlpInst);
            this.Controls.Add(this.txtError);
            this.Name = "SpectrumAnalyzerConfiguration";
            this.Size = new System.Drawing.Size(147, 640);
            this.tlpCommon.ResumeLayout(false);
            this.tlpCommon.PerformLayout();
            this.tabControl.ResumeLayout(false);
            this.tabTrace1.ResumeLayout(false);
            this.tabTrace1.PerformLayout();
            this.tlpTrace1.ResumeLayout(false);
            this.tlpTrace1.PerformLayout();
            this.tabTrace2.ResumeLayout(false);
            this.tabTrace2.PerformLayout();
            this.tlpTrace2.ResumeLayout(false);
            this.tlpTrace2.PerformLayout();
            this.tabTrace3.ResumeLayout(false);
            this.tabTrace3.PerformLayout();
            this.tlpTrace3.ResumeLayout(false);
            this.tlpTrace3.PerformLayout();
            this.tabTrace4.ResumeLayout(false);
            this.tabTrace4.PerformLayout();
            this.tlpTrace4.ResumeLayout(false);
            this.tlpTrace4.PerformLayout();
            this.tabTrace5.ResumeLayout(false);
            this.tabTrace5.PerformLayout();
            this.tlpTrace5.ResumeLayout(false);
            this.tlpTrace5.PerformLayout();
            this.tabTrace6.ResumeLayout(false);
            this.tabTrace6.PerformLayout();
            this.tlpTrace6.ResumeLayout(false);
            this.tlpTrace6.PerformLayout();
            this.tlpInst.ResumeLayout(false);
            this.tlpInst.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
