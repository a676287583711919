/*
 * Shared WinForms helpers: file dialogs with fixed filters, saving an image in the format picked
 * by the file extension, and running an action so that any exception becomes a message box instead
 * of propagating.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;

namespace CYDEVIK {
	static class Util {
		#region フィールド
		public const string FILE_FILTER_XML = "xml files(*.xml)|*.xml|all files(*.*)|*.*";
		public const string FILE_FILTER_CSV = "csv files(*.csv)|*.csv|all files(*.*)|*.*";
		public const string FILE_FILTER_IMAGE = "JPEG files (*.jpg; *.jpeg)|*.jpg|PNG Files(*.png)|*.png|Bitmap files(*.bmp)|*.bmp";
		#endregion
		#region メソッド
		public static void SaveImage(IWin32Window owner, Image obj) {
			Show<SaveFileDialog>(owner, FILE_FILTER_IMAGE,
				(path) => {
					// Drops the dot and upper-cases the extension, so "photo.jpg" gives "JPG",
					// which is renamed to "JPEG" because the matching ImageFormat property is
					// Jpeg.
					var format_name = Path.GetExtension(path).Remove(0, 1).ToUpper();	// ex."png"
					if("JPG" == format_name) {
						format_name = "JPEG";
					}
					var prop = Array.Find( typeof(ImageFormat)
										.GetProperties( System.Reflection.BindingFlags.Public |
														System.Reflection.BindingFlags.Static |
														System.Reflection.BindingFlags.GetProperty),
											(p) => p.Name.ToUpper() == format_name
										 ); // ex. ImageFormat.Png
					var format = prop.GetValue(null) as ImageFormat;
					obj.Save(path, format);
					return;
				}
			);
		}
		public static void Show<T>(IWin32Window owner, string filter, Action<string> action) where T:FileDialog, new() {
			using(var dialog = new T()) {
				dialog.Filter = filter;
				if(DialogResult.OK == dialog.ShowDialog(owner)) {
					// The action runs only after OK is chosen, and only through Try, so its
					// exceptions end up in a message box.
					Try(owner, action, dialog.FileName);
				}
			}
		}
		public static object Try(IWin32Window owner, Delegate method, params object[] args) {
			try {
				// Exceptions thrown inside the delegate reach this catch wrapped by DynamicInvoke
				// in TargetInvocationException, and that wrapper's message is the one shown.
				return method.DynamicInvoke(args);
			}
			catch(Exception e) {
				ShowMessage(owner, e.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return null;
			}
		}
		public static DialogResult ShowMessage(IWin32Window owner, string message, MessageBoxButtons buttons = MessageBoxButtons.OK, MessageBoxIcon icon = MessageBoxIcon.None) {
			return MessageBox.Show(owner, message, Application.ProductName, buttons, icon);
		}
		#endregion
	}
}
