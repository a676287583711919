/*
 * Turns a periodic poll into a debounced trigger: each tick asks Polling subscribers for a
 * boolean, and Fire is raised once that value has stayed true for at least TimeToFire
 * milliseconds. One args object is reused across ticks, so TargetState keeps its last value unless
 * a handler sets it again.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;

namespace CYDEVIK {
	public class PollingTriggerTimer : Timer {
		#region フィールド
		private const int DEFAULT_REQUIRE_TIME = 600;
		private readonly List<bool> inputs = new List<bool>();
		private readonly Stopwatch timer = new Stopwatch();
		private readonly PollingEventArgs state = new PollingEventArgs();
		#endregion
		#region イベント
		public event EventHandler<PollingEventArgs> Polling;
		public event EventHandler Fire;
		#endregion
		#region プロパティ
		[DefaultValue(DEFAULT_REQUIRE_TIME)]
		public int TimeToFire { get; set; } = DEFAULT_REQUIRE_TIME;
		#endregion
		#region イベントハンドラ
		protected override void OnTick(EventArgs e) {
			base.OnTick(e);
			OnPolling(state);
		}
        #endregion
        #region イベント ディスパッチャ
        protected virtual void OnPolling(PollingEventArgs e) {
			if(null != Polling) {
				Polling(this, e);
				this.proc(e.TargetState);
			}
		}
		protected virtual void OnFire(EventArgs e) { Fire?.Invoke(this, e); }
        #endregion
        #region メソッド
        private void proc(bool value) {
			if(value) {
				if(0 == inputs.Count) {	// 新規
					inputs.Add(value);
					timer.Restart();
				}
				else {
					// The check only happens on a tick, so firing waits for the first tick at or
					// past TimeToFire. After firing the list is empty, so the next true tick
					// restarts timing from zero.
					if(TimeToFire <= timer.ElapsedMilliseconds) {	// 起動確定
						inputs.Clear();
						timer.Reset();
						OnFire(EventArgs.Empty);
					}
					else {	// 計測中
						inputs.Add(value);
					}
				}
			}
			else {
				if(0 < inputs.Count) {
					inputs.Clear();
				}
				if(timer.IsRunning) {
					timer.Reset();
				}
			}
		}
		#endregion
	}
}
