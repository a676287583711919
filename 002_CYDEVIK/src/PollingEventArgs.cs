/*
 * Carries the on/off state that a Polling handler reports back.
 */
using System;

namespace CYDEVIK {
	public class PollingEventArgs : EventArgs {
		#region プロパティ
		public bool TargetState { get; set; }
        #endregion
    }
}
