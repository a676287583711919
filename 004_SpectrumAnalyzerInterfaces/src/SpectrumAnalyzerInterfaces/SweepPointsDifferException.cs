/*
 * Exception that TraceGraphBasic.Add throws when a trace has more points than the current PTS.
 */
using System;

namespace SpectrumAnalyzerInterfaces {
	public class SweepPointsDifferException:Exception {
		public SweepPointsDifferException() {
		}
	}

}
