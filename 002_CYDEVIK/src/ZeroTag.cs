using System;

namespace CYDEVIK {
	/// <summary>
	/// 製造情報
	/// </summary>
	public class ZeroTag {
		#region プロパティ
		/// <summary>
		/// 製品もしくは機種名
		/// </summary>
		public string Model { get; set; }

		/// <summary>
		/// 製造ロット番号
		/// </summary>
		public string Lot { get; set; }

        /// <summary>
        /// シリアルナンバー
        /// </summary>
        public string Serial { get; set; }

        /// <summary>
        /// 作業者氏名
        /// </summary>
        public string Operator { get; set; }

        /// <summary>
        /// 備考
        /// </summary>
        public string Comment { get; set; }
		/// <summary>
		/// Units are not stated here. Both values are stored as 16-bit integers.
		/// </summary>
		public short Temperature { get; set; }
		public short Humidity { get; set; }

		public DateTime Date {get;set;}

		#endregion
	}
}
