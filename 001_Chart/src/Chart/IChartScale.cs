namespace Chart
{
    using System.Drawing;

    /// <summary>
    /// チャートで使用される色のスケールを提供するコントロールのインターフェイスを提供する。
    /// </summary>
    public interface IChartScale
    {
        /// <summary>
        /// スケールの最小値を取得または設定する。
        /// </summary>
        double Minimum { get; set; }
        /// <summary>
        /// スケールの最大値を取得または設定する。
        /// </summary>
        double Maximum { get; set; }
        /// <summary>
        /// 描画色のα値を取得または設定する。
        /// </summary>
        byte Alpha { get; set; }
        /// <summary>
        /// スケールの色数を取得または設定する。
        /// </summary>
        ushort ColorCount { get; set; }
        /// <summary>
        /// 個々の色を取得または設定する。
        /// </summary>
        Color[] ColorArray { get; set; }

        /// <summary>
        /// 指定した値に対して、サポートされている色を返す。
        /// </summary>
        /// <param name="value">スケールの値。</param>
        /// <returns>指定した値に対応する色。</returns>
        Color GetColor(double value);
    }
}
