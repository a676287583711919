/*
 * Groups one job's tag, measurement area, instrument settings and results into a single object
 * that is saved to and loaded from XML. The folder-and-name overloads combine the path and call
 * the single-path ones.
 */
using System;
using System.IO;
using System.Xml.Serialization;

namespace CYDEVIK {
	public class ZeroData {
		#region プロパティ
		/// <summary>
		/// 製造情報
		/// </summary>
		public ZeroTag Tag { get; set; }

		/// <summary>
		/// 測定領域
		/// </summary>
		public ZeroArea Area { get; set; }

		/// <summary>
		/// スペアナの設定
		/// </summary>
		[XmlElement("Instrument")]
		public ZeroSAP Inst { get; set; }

		/// <summary>
		/// 測定結果
		/// </summary>
		public ZeroResult Result { get; set; }

		/// <summary>
		/// Gives the instrument settings as the interface type and has no setter, so CopyFrom skips
		/// it.
		/// </summary>
		public SpectrumAnalyzerInterfaces.ISpectrumAnalyzerParameter InstAsInterface {
			get { return Inst; }
		}
        #endregion
        #region 構造体メソッド
        public void CopyFrom(ZeroData obj) {
			foreach(var prop in typeof(ZeroData).GetProperties()) {
				if(prop.CanWrite && prop.CanRead) {
					// Only references are copied, so after CopyFrom both objects share the same
					// Tag, Area, Inst and Result instances.
					prop.SetValue(this, prop.GetValue(obj));
				}
			}
		}
		public void Save(string folder, string name) {
			if(null == folder) {
				throw new ArgumentNullException(nameof(folder));
			}
			if(null == name) {
				throw new ArgumentNullException(nameof(name));
			}
			Save(Path.Combine(folder, name));
		}
		public void Save(string path) {
			if(null == path) {
				throw new ArgumentNullException(nameof(path));
			}
			XML.Write(path, this);
		}
		public static ZeroData Load(string folder, string name) {
			if(null == folder) {
				throw new ArgumentNullException(nameof(folder));
			}
			if(null == name) {
				throw new ArgumentNullException(nameof(name));
			}
			return Load(Path.Combine(folder, name));
		}
		public static ZeroData Load(string path) {
			if(null == path) {
				throw new ArgumentNullException(nameof(path));
			}
			return XML.Read<ZeroData>(path);
		}
		#endregion
	}
}
