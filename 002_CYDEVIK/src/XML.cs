/*
 * Writes and reads any type as an XML file with XmlSerializer, using UTF-8 without a byte-order
 * mark and closing the stream in finally whether or not serialization fails.
 */
using System;
using System.IO;
using System.Text;
using System.Xml.Serialization;

namespace CYDEVIK {
	/// <summary>
	/// xmlファイル ハンドリング クラス
	/// </summary>
	static class XML {
		#region メソッド
		public static void Write<T>(string path, T obj) {
			var serializer = new XmlSerializer(typeof(T)); // シリアライザ
			StreamWriter sw = null;
			try {
				// The false argument overwrites an existing file rather than appending to it.
				sw = new StreamWriter(path, false, new System.Text.UTF8Encoding(false)); // 書込み ストリーム
				serializer.Serialize(sw, obj);
			}
			catch(Exception) {
				throw;
			}
			finally {
				if(null != sw) {
					sw.Close();
				}
			}
		}
		/// <summary>
		/// データ取り出し
		/// </summary>
		/// <param name="path"></param>
		public static T Read<T>(string path) {
			var serializer = new XmlSerializer(typeof(T));  // シリアライザ
			StreamReader sr = null;
			try {
				sr = new StreamReader(path, new UTF8Encoding(false));  // 読込み ストリーム
				// The reader is still closed by finally after the result is returned.
				return (T)serializer.Deserialize(sr);
			}
			catch(Exception) {
				throw;
			}
			finally {
				if(null != sr) {
					sr.Close();
				}
			}
		}
		#endregion
	}
}
