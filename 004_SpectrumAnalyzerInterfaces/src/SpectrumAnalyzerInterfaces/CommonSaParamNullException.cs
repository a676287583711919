/*
 * Exception that TraceGraphBasic.Add throws when a trace is added before any Param is set.
 */
using System;

namespace SpectrumAnalyzerInterfaces {
	public class CommonSaParamNullException:Exception {
		public CommonSaParamNullException() {
		}
	}
}
