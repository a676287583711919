using SpectrumAnalyzerInterfaces;
using System.Xml.Serialization;

namespace CYDEVIK {
	/// <summary>
	/// スペアナ ドライバー パラメーターDTO<para>SpectrumAnalyzerInterfaceParameter</para>
	/// </summary>
	public class ZeroSAP : ISpectrumAnalyzerParameter {
		#region フィールド
		/// <summary>
		/// Public marker string for an unset or blank entry.
		/// </summary>
		public const string BLANK = "Blank";
		#endregion
		#region インターフェイス プロパティ
		/// <summary>
		/// 通信タイムアウトmilliseconds
		/// </summary>
		public uint Timeout { get; set; }
		/// <summary>
		/// モデル記号
		/// </summary>
		public string Model { get; set; }
		/// <summary>
		/// インスタンス取得で補完
		/// </summary>
		public int ModelID { get; set; }
		/// <summary>
		/// VISA機器識別子
		/// </summary>
		public string Address { get; set; }
        /// <summary>
        /// ゼロスパン設定中かいなか
        /// </summary>
        public bool IsZeroSpan { get { return 0.0m == FreqSPAN; } }
        /// <summary>
        /// CF指定
        /// </summary>
        public bool IsCenterSpan { get; set; }
		/// <summary>
		/// 自動減衰器
		/// </summary>
		public bool AutoATT { get; set; }
		/// <summary>
		/// 分解能帯域幅 自動
		/// </summary>
		public bool AutoRBW { get; set; }
		/// <summary>
		/// スイープ時間 自動設定
		/// </summary>
		public bool AutoSWT { get; set; }
		/// <summary>
		/// ビデオ帯域幅 自動
		/// </summary>
		public bool AutoVBW { get; set; }
		/// <summary>
		/// 中心周波数 自動
		/// </summary>
		public bool SelCS { get; set; }
		public string COUPLE { get; set; }
		/// <summary>
		/// 前置増幅
		/// </summary>
		public string PREAMP { get; set; }
        /// <summary>
        /// 掃引 開始周波数
        /// </summary>
        public decimal FreqSTAR { get; set; }
        /// <summary>
        /// 掃引 終了周波数
        /// </summary>
        public decimal FreqSTOP { get; set; }
        /// <summary>
        /// 掃引 中心周波数
        /// </summary>
        public decimal FreqCENT { get; set; }
        /// <summary>
        /// 掃引 スパン
        /// </summary>
        public decimal FreqSPAN { get; set; }
		/// <summary>
		/// 減衰量dB
		/// </summary>
		public decimal ATT { get; set; }
		public decimal REF { get; set; }
		/// <summary>
		/// 掃引 スイープ時間s
		/// </summary>
		public decimal SWT { get; set; }
		/// <summary>
		/// 掃引 分解能帯域幅
		/// </summary>
		public decimal RBW { get; set; }
		/// <summary>
		/// 掃引 ビデオ帯域幅
		/// </summary>
		public decimal VBW { get; set; }
		/// <summary>
		/// 掃引 測定回数
		/// </summary>
		public decimal CNT { get; set; }
        /// <summary>
        /// 表示点数
        /// </summary>
        public decimal PTS { get; set; }
        /// <summary>
        /// 検出モード
        /// </summary>
        [XmlArrayItem("DETType")]
        public string[] DET { get; set; }
        /// <summary>
        /// トレースモード
        /// </summary>
        [XmlArrayItem("MODEType")]
        public string[] MODE { get; set; }
        /// <summary>
        /// 検出モード
        /// </summary>
        public int[] DETn { get; set; }
        /// <summary>
        /// トレースモード
        /// </summary>
        public int[] MODEn { get; set; }
        /// <summary>
        /// トリガーモード(イメージ取得 専用)
        /// </summary>
        public string TrigMode { get; set; }
        /// <summary>
        /// トリガーエッジ(イメージ取得 専用)
        /// </summary>
        public string TrigSlope { get; set; }
        /// <summary>
        /// トリガーレベル
        /// </summary>
        public string TrigLevel { get; set; }
        /// <summary>
        /// トリガーリトライ周期
        /// </summary>
        public string TrigRetryL { get; set; }
        /// <summary>
        /// トリガーディレイ
        /// </summary>
        public string TrigDelay { get; set; }
        /// <summary>
        /// トリガータイムアウト
        /// </summary>
        public string TrigTimout { get; set; }
        /// <summary>
        /// 表示点数
        /// </summary>
        public string Points2 { get; set; }
        /// <summary>
        /// 追加コマンド
        /// </summary>
        public string AddCmd { get; set; }
        public decimal OFFSET { get; set; }
        public string UNIT { get; set; }
        public int UNITOffset { get; set; }
		#endregion
		#region 初期化
		/// <summary>
		/// 他のインスタンスのコピー
		/// </summary>
		/// <param name="obj"></param>
		public static ZeroSAP From(ISpectrumAnalyzerParameter obj) {
			var result = new ZeroSAP();
			foreach(var prop in typeof(ISpectrumAnalyzerParameter).GetProperties()) {
				if(prop.CanWrite && prop.CanRead) {
					prop.SetValue(result, prop.GetValue(obj));
				}
			}
			return result;
		}

        #endregion
    }
}
