namespace Chart
{
    /// <summary>
    /// 描画方法を表す列挙型。
    /// </summary>
    public enum ChartType
    {
        /// <summary>
        /// 等値線として描画する。
        /// </summary>
        Contour,
        /// <summary>
        /// ブロックとして描画する。
        /// </summary>
        Block,
    }
}
