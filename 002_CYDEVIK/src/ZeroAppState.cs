/*
 * Stores window placement, tag height and font size as a struct that saves itself to, and loads
 * itself from, an XML file in a given folder.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace CYDEVIK {
	/// <summary>
	/// アプリケーション状態
	/// </summary>
	public struct ZeroAppState {
		#region 構造体メソッド
		public void Save(string folder, string name) {
			if(null == folder) {
				throw new ArgumentNullException(nameof(folder));
			}
			if(null == name) {
				throw new ArgumentNullException(nameof(name));
			}
			XML.Write(Path.Combine(folder, name), this);
		}
		public static ZeroAppState Load(string folder, string name) {
			if(null == folder) {
				throw new ArgumentNullException(nameof(folder));
			}
			if(null == name) {
				throw new ArgumentNullException(nameof(name));
			}
			return XML.Read<ZeroAppState>(Path.Combine(folder, name));
		}
		#endregion
		#region プロパティ
		public FormWindowState WindowState { get; set; }

		public Point Location { get; set; }

		public Size Size { get; set; }

		public int TagHeight { get; set; }

		private int _fontSize;
		public int FontSize {
			get { return _fontSize; }
			set {
				// Clamps to 9..18, so 20 becomes 18 and 5 becomes 9. A default instance still
				// reads 0 because the setter has not run.
				if(value < 9) {
					value = 9;
				}
				else if(18 < value) {
					value = 18;
				}
				this._fontSize = value;
			}
		}
		#endregion
	}
}
