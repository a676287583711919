/*
 * Declares one analyzer setting, used both as the value passed through
 * ISpectrumAnalyzer.SetParameters/GetParameters and as the data TraceGraphBasic draws from. That
 * control reads REF and UNIT when Param is assigned. It shows ATT, SWT, RBW, VBW, CNT and the Auto
 * flags in its header. It plots traces across FreqSTAR to FreqSTOP using PTS points.
 */
namespace SpectrumAnalyzerInterfaces {
	/// <summary>
	/// スペアナのパラメータを定義する。
	/// </summary>
	/// <remarks>
	/// PTSは最大点数以下に抑えないといけない
	/// SWTは最小以上掃引時間以上にならないといけない
	/// RBWもそう
	/// </remarks>
	public interface ISpectrumAnalyzerParameter {
		#region プロパティー

		bool IsZeroSpan { get; }
		bool IsCenterSpan { get; }
		bool AutoATT { get; set; }
		/// <summary>
		/// RBWの自動設定を行います
		/// </summary>
		bool AutoRBW { get; set; }
		/// <summary>
		/// VBWの自動設定を行います。
		/// </summary>
		bool AutoVBW { get; set; }
		bool AutoSWT { get; set; }
		bool SelCS { get; set; }
		/// <summary>
		/// TraceGraphBasic treats FreqSTAR equal to FreqSTOP as zero span and then labels the right
		/// end of the horizontal axis with SWT instead of FreqSTOP.
		/// </summary>
		decimal FreqSTAR { get; set; }
		decimal FreqSTOP { get; set; }
		decimal FreqCENT { get; set; }
		decimal FreqSPAN { get; set; }
		decimal REF { get; set; }
		decimal ATT { get; set; }
		/// <summary>
		/// 得たRBWの値を返します。
		/// </summary>
		decimal RBW { get; set; }
		decimal VBW { get; set; }
		decimal SWT { get; set; }
		/// <summary>
		/// TraceGraphBasic.Add rejects traces longer than PTS, and plotting needs PTS of at least 2
		/// because point spacing divides by PTS-1.
		/// </summary>
		decimal PTS { get; set; }
		decimal CNT { get; set; }
		string[] DET { get; set; }
		string[] MODE { get; set; }
		int[] DETn { get; set; }
		int[] MODEn { get; set; }
		string TrigMode { get; set; }
		string TrigSlope { get; set; }
		string TrigLevel { get; set; }
		string TrigRetryL { get; set; }
		string TrigDelay { get; set; }
		string TrigTimout { get; set; }
		string Points2 { get; set; }
		string AddCmd { get; set; }
		string Model { get; set; }
		int ModelID { get; set; }
		string COUPLE { get; set; }
		string PREAMP { get; set; }
		/// <summary>
		/// Refに対して与えたレベルオフセット
		/// </summary>
		decimal OFFSET { get; set; }
		/// <summary>
		/// Refの単位 スペアナ機種に依存する
		/// </summary>
		string UNIT { get; set; }
		int UNITOffset { get; set; }
		#endregion
	}
}
