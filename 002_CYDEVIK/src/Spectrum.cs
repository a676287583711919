/*
 * Holds one measured trace for a layer, row and column as comma-separated text and a double array
 * kept in step: setting Text parses it into the array, and setting Values rebuilds the text. XML
 * serialization goes through Text, so loading a file fills Values through the same parsing.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Xml.Serialization;

namespace CYDEVIK {
	public class Spectrum {
		#region フィールド
		private const char comma = ',';
		private double[] _array;
		private string _text;
		#endregion
		#region プロパティ
		[XmlAttribute]
		public string Layer { get; set; }
		[XmlAttribute]
		public uint Row { get; set; }
		[XmlAttribute]
		public uint Column { get; set; }
		[XmlAttribute]
		public uint Trace { get; set; }
		[XmlText]
		public string Text {
			get { return _text; }
			set { this.setText(value); }
		}
		[XmlIgnore]
		public double[] Values {
			get { return this._array; }
			set { setValues(value); }
		}
		/// <summary>
		/// 値の配列の長さ
		/// </summary>
		public int Length { get { return _array?.Length ?? 0; } }
		/// <summary>
		/// ピークレベル
		/// </summary>
		public double PeakLevel { get { return _array.Max(); } }
		/// <summary>
		/// 、インデクサ
		/// </summary>
		/// <param name="index"></param>
		/// <returns></returns>
		public double this[int index] {
			get { return _array[index]; }
		}
		#endregion
		#region 初期化
		public Spectrum() { }

		public Spectrum(string layer, uint trace, uint row, uint column, string spectrum) {
			this.Layer = layer;
			this.Trace = trace;
			this.Row = row;
			this.Column = column;
			this.Text = spectrum;
		}
        #endregion
        #region オーバーライド メソッド
        public override string ToString() { return _text; }
        #endregion
        #region メソッド
		/// <summary>
		/// 指定範囲内の最高値
		/// </summary>
		/// <param name="startIndex"></param>
		/// <param name="endIndex"></param>
		/// <returns></returns>
		public double GetRangedPeakLevel(uint startIndex, uint endIndex) {
			if(endIndex < startIndex) {
				throw new ArgumentException($"{nameof(startIndex)}＞{nameof(endIndex)}");
			}

			if(null == _array) {
				throw new InvalidOperationException();
			}

			var result = double.MinValue;
			// Indexes past the end are skipped, so for values [1, 5, 3] a range of 1..10 yields 5.
			// If startIndex is at or past Length, the loop never runs and double.MinValue is
			// returned.
			for(uint i = startIndex; i <= endIndex && i < this.Length; i++) {
				if(result < _array[i]) {
					result = _array[i];
				}
			}
			return result;
		}
		/// <summary>
		/// 中身を設定。getterと連動して自動処理
		/// </summary>
		/// <param name="s"></param>
		private void setText(string s) {
			if(null == s) {
				throw new ArgumentNullException(nameof(s));
			}

			// Numbers use the invariant culture, whatever the machine's decimal mark. Empty text
			// throws FormatException.
			_array = Array.ConvertAll(s.Split(comma), i => double.Parse(i, CultureInfo.InvariantCulture));
			// Text is stored only after parsing succeeds, so a bad string leaves the previous
			// values and text unchanged.
			_text = s;
		}
		/// <summary>
		/// 値を設定。getterと連動して自動処理
		/// </summary>
		/// <param name="values"></param>
		private void setValues(double[] values) {
			if(null == values) {
				throw new ArgumentNullException(nameof(values));
			}
			// Values needs at least two entries, while Text also accepts a single number.
			if(values.Length < 2) {
				throw new ArgumentException(nameof(values));
			}

			_text = string.Join(comma.ToString(), values.Select(v => v.ToString(CultureInfo.InvariantCulture)));
			// The caller's array is kept by reference, so later changes to it show in Values but
			// not in Text.
			_array = values;
		}
		#endregion
	}
}
