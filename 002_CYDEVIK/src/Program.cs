/*
 * Starts the Windows Forms application with visual styles and opens FormMain on the STA thread.
 */
using System;
using System.Windows.Forms;

namespace CYDEVIK {
	static class Program {
		/// <summary>
		/// アプリケーションのメイン エントリ ポイントです。
		/// </summary>
		[STAThread]
		static void Main() {
			Application.EnableVisualStyles();
			Application.SetCompatibleTextRenderingDefault(false);
			Application.Run(new FormMain());
		}
	}
}
