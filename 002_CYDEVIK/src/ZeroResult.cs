/*
 * Keeps every measured spectrum in one list keyed by layer, trace, row and column, and turns the
 * spectra of one layer and trace into a grid of peak levels. Set adds or replaces by that key. The
 * ToMap overloads differ in whether the peak is taken over the whole trace or over an index range,
 * and in whether an offset is added.
 */
using System;
using System.Collections.Generic;

namespace CYDEVIK {
	/// <summary>
	/// 測定点 結果一覧
	/// </summary>
	public class ZeroResult {
		#region フィールド
		/// <summary>
		/// スペクトラム
		/// </summary>
		public readonly SpectrumCollection Spectrums = new SpectrumCollection();
		#endregion
		#region インデクサ
		/// <summary>
		/// 指定位置の測定結果
		/// </summary>
		/// <param name="layer"></param>
		/// <param name="row"></param>
		/// <param name="column"></param>
		/// <returns></returns>
		public IEnumerable<Spectrum> this[string layer, uint row, uint column] {
			get {
				return Spectrums.FindAll(e => e.Layer == layer && e.Row == row && e.Column == column);
			}
		}
        #endregion
        #region メソッド
        /// <summary>
        /// 中身の更新
        /// </summary>
        /// <param name="s"></param>
        public void Set(Spectrum s) {
			if(null == s) {
				throw new ArgumentNullException(nameof(s));
			}
			var index = this.Spectrums.FindIndex(e => e.Layer == s.Layer && e.Trace == s.Trace && e.Row == s.Row && e.Column == s.Column);
			if(index < 0) {
				this.Spectrums.Add(s);
			}
			else {
				this.Spectrums[index] = s;
			}
		}
        public double?[,] ToMap(string layer, uint trace, uint rows, uint columns) {
            var spectrums = this.Spectrums.FindAll(s => s.Layer == layer && s.Trace == trace);
            // The grid is indexed [column, row], so 2 rows and 3 columns give a 3-by-2 array.
            // Cells with no spectrum stay null, and if two entries share a cell the later one
            // wins.
            var result = new double?[columns, rows];
            foreach(var i in spectrums) {
				result[i.Column, i.Row] = i.PeakLevel;
            }
            return result;
        }
        public double?[,] ToMap(string layer, uint trace, uint rows, uint columns, uint start, uint end) {
            var spectrums = this.Spectrums.FindAll(s => s.Layer == layer && s.Trace == trace);
            var result = new double?[columns, rows];
			foreach(var s in spectrums) {
				if(null != s) {
					// A spectrum outside the requested grid stops the whole map with
					// IndexOutOfRangeException instead of being dropped.
					if(s.Column < columns && s.Row < rows) {
						result[s.Column, s.Row] = s.GetRangedPeakLevel(start, end);
					}
					else {
						throw new IndexOutOfRangeException();
					}
				}
			}
            return result;
        }
		public double?[,] ToMap(string layer, uint trace, uint rows, uint columns, uint start, uint end, int offset) {
			var spectrums = this.Spectrums.FindAll(s => s.Layer == layer && s.Trace == trace);
			var result = new double?[columns, rows];
			foreach(var s in spectrums) {
				if(null != s) {
					if(s.Column < columns && s.Row < rows) {
						// If no index in start..end exists in the trace, the level is
						// double.MinValue plus the offset.
						result[s.Column, s.Row] = s.GetRangedPeakLevel(start, end) + offset;
					}
					else {
						throw new IndexOutOfRangeException();
					}
				}
			}
			return result;
		}
        #endregion
    }
}
