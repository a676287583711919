using System;
using System.Drawing;
using System.IO;
using System.Xml.Serialization;

namespace CYDEVIK {
	/// <summary>
	/// 測定領域
	/// </summary>
	public class ZeroArea {
		#region フィールド
		/// <summary>
		/// Each image and colour is held twice: as an object and as text for XML. Either setter
		/// updates both forms so they stay in sync.
		/// </summary>
		private Image _image;
		private Color _border; // 製品枠 / マーカー 線 色
		private Color _selection; // 測定領域 色
		private string _imageText;
		private string _borderText;
		private string _selectionText;
		#endregion
		#region プロパティ
		/// <summary>
		/// 製品座標<para>% 上端 幅0～1</para>
		/// </summary>
		[XmlElement("Top")]
		public float RatioT { get; set; }
		/// <summary>
		/// 製品座標<para>% 左端 幅0～1</para>
		/// </summary>
		[XmlElement("Left")]
		public float RatioL { get; set; }
		/// <summary>
		/// 製品座標<para>% 右端 幅0～1</para>
		/// </summary>
		[XmlElement("Right")]
		public float RatioR { get; set; }
		/// <summary>
		/// 製品座標<para>% 下端 幅0～1</para>
		/// </summary>
		[XmlElement("Bottom")]
		public float RatioB { get; set; }
		/// <summary>
		/// 測定行数
		/// </summary>
		public uint Rows { get; set; }
		/// <summary>
		/// 測定列数
		/// </summary>
		public uint Columns { get; set; }
		/// <summary>
		/// 層名一覧
		/// </summary>
		[XmlArrayItem("LayerName")]
		public string[] Layers { get; set; }

		/// <summary>
		/// 領域表示 アウトライン色
		/// </summary>
		[XmlIgnore]
		public Color Border {
			get { return _border; }
			set {
				_border = value;
				_borderText = System.Drawing.ColorTranslator.ToHtml(value);
			}
		}
		/// <summary>
		/// 領域表示 アウトライン色(XML保存用)
		/// </summary>
		[XmlElement("Border")]
		public string BorderText {
			get { return _borderText; }
			set {
				// FromHtml throws on text it cannot parse, and the stored text is left unchanged
				// in that case.
				_border = System.Drawing.ColorTranslator.FromHtml(value);
				_borderText = value;
			}
		}
		/// <summary>
		/// 領域 枠 線幅
		/// </summary>
		public decimal BorderWidth { get; set; }

		/// <summary>
		/// 選択状態 表示色
		/// </summary>
		[XmlIgnore]
		public Color Selection {
			get { return _selection; }
			set {
				_selection = value;
				_selectionText = System.Drawing.ColorTranslator.ToHtml(value);
			}
		}
		/// <summary>
		/// 選択状態 表示色(XML保存用)
		/// </summary>
		[XmlElement("Selection")]
		public string SelectionText {
			get { return _selectionText; }
			set {
				_selection = System.Drawing.ColorTranslator.FromHtml(value);
				_selectionText = value;
			}
		}
		/// <summary>
		/// 測定領域 線幅
		/// </summary>
		public decimal SelectionWidth { get; set; }
		/// <summary>
		/// 測定領域 角丸
		/// </summary>
		public uint SelectionRadius { get; set; }

		/// <summary>
		/// 基板画像
		/// </summary>
		[XmlIgnore]
		public Image Image {
			get { return _image; }
			set {
				setImage(value);
			}
		}
		/// <summary>
		/// 基板画像(文字列版)
		/// </summary>
		[XmlElement("Image")]
		public string ImageText {
			get { return _imageText; }
			set {
				setImage(value);
			}
		}
		/// <summary>
		/// Bitmap型をstring型に変換
		/// </summary>
		/// <param name="value"></param>
		private void setImage(Image value) {
			// The text is converted first, so a failed conversion leaves the previous image in
			// place.
			try {
				_imageText = this.imageToString(value);
				_image = value;
			}
			catch(Exception) {
				throw;
			}
		}
		/// <summary>
		/// The image is decoded first, so bad Base64 or image data leaves the previous value
		/// unchanged.
		/// </summary>
		private void setImage(string value) {
			try {
				_image = this.stringToImage(value);
				_imageText = value;
			}
			catch(Exception) {
				throw;
			}
		}
		/// <summary>
		/// Returns null for a null image. Otherwise it uses the image type's converter to produce
		/// bytes, then encodes them as Base64.
		/// </summary>
		private string imageToString(Image value) {
			if(null == value) {
				return null;
			}
			return System.Convert.ToBase64String(System.ComponentModel.TypeDescriptor.GetConverter(value.GetType()).ConvertTo(value, typeof(byte[])) as byte[]);
		}
		/// <summary>
		/// string型をBitmap型に変換
		/// </summary>
		/// <param name="value"></param>
		/// <returns></returns>
		private Image stringToImage(string value) {
			if(null == value) {
				return null;
			}
			// The stream is not disposed, because GDI+ requires the source stream to stay open for
			// the lifetime of the Image.
			return Image.FromStream(new MemoryStream(System.Convert.FromBase64String(value)));
		}
		#endregion
	}
}
