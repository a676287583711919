/*
 * Holds one trace's detector name, mode name and level array, checked when built: both names must
 * be non-empty and the array must have at least two points. TraceGraphBasic lists these objects,
 * shows FormattedString in its legend and skips entries whose Visible is false.
 */
using System;

namespace SpectrumAnalyzerInterfaces {
	public class TraceParam {
		private const string Format="{0} {1} ";
		public readonly string Det;
		public readonly string Mode;
		/// <summary>
		/// The array reference is stored as given, so later changes by the caller show up on the
		/// next paint.
		/// </summary>
		public readonly double[] Trace;
		internal string FormattedString {
			get { return string.Format(Format,Det,Mode); }
		}
		internal bool Visible=true;

		public TraceParam(string det,string mode,double[] trace) {
			if(det==null||det.Length==0) throw new ArgumentNullException(nameof(det));
			if(mode==null||mode.Length==0) throw new ArgumentNullException(nameof(mode));
			if(trace==null) throw new ArgumentNullException(nameof(trace));
			if(trace.Length<2) throw new ArgumentException(nameof(trace));
			Det=det;
			Mode=mode;
			Trace=trace;
		}
	}
}
