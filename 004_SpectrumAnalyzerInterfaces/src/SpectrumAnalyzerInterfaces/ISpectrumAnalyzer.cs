/*
 * Declares the control surface that one analyzer driver exposes: read-only limits for frequency,
 * reference, attenuation, bandwidths, sweep time, points and count; name lists for coupling,
 * preamp, detector and mode choices; and open/close, preset, parameter transfer, sweep and
 * trace-fetch calls. Sweeps can be started and waited for synchronously, or started with
 * SweepAsync and awaited. Traces are fetched by number, either as numeric levels or as text.
 */
using System.Threading.Tasks;

namespace SpectrumAnalyzerInterfaces {
	/// <summary>
	/// Defines a basic control for SpectrumAnalyzer
	/// </summary>
	/// <remarks>
	///<para>What is the difference between the derived SaCont class and this interface?</para>
	/// 
	/// 静的クラスに対してインターフェイスはアプリケーションレベルで、複数タイプのアナライザを操作するとき用。
	/// 入出力のデータ要素そでインターフェイスでの扱うデータは、アプリケーションレベルで活用できる汎用的で見やすいもの。
	/// </remarks>
	public interface ISpectrumAnalyzer {
		#region プロパティー

		int MaxTraces { get; }//最大トレース数
		decimal MinimumFreq { get; }
		decimal MaximumFreq { get; }
		decimal MinimumRef { get; }
		decimal MaximumRef { get; }
		decimal MinimumATT { get; }
		decimal MaximumATT { get; }
		decimal MinimumRBW { get; }
		decimal MaximumRBW { get; }
		decimal MinimumVBW { get; }
		decimal MaximumVBW { get; }
		decimal MinimumSWT { get; }
		decimal MaximumSWT { get; }
		decimal MinimumPTS { get; }
		decimal MaximumPTS { get; }
		decimal MaximumCNT { get; }
		string[] COUPLENames { get; }
		string[] PREAMPNames { get; }
		string[] DETNames { get; }
		string[] MODENames { get; }
		string Name { get; }
		string Log { get; set; }
		bool IsOpen { get; }
		#endregion
		#region メソッド
		void Open(string connectionString);
		void Close();
		void Preset();
		/// <summary>
		/// The parameter object is passed by ref, so an implementation may replace the caller's
		/// reference instead of only changing its properties; the same holds for GetParameters.
		/// </summary>
		void SetParameters(ref ISpectrumAnalyzerParameter p);
		void GetParameters(ref ISpectrumAnalyzerParameter p);
		void SetContinous(bool value);
		void Abort();
		void SweepStart();
		bool IsSwept();
		/// <summary>
		/// The meaning of the default timeout of 0 is left to each implementation.
		/// </summary>
		void WaitSweptSync(int timeout=0);
		void SweepAndWaitSweptSync(int timeout=0);
		Task SweepAsync(int timeout);
		/// <summary>
		/// Traceを取得します
		/// </summary>
		double[] GetTraceAsDoubleArray(int trace);
		string GetTraceAsString(int trace);
		#endregion
	}
}
