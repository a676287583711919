/*
 * Maps unit text to YUnitType by case-insensitive name comparison, in three forms: Parse throws,
 * TryParse reports, and ParseOrDefault falls back to dBm. TraceGraphBasic subtracts the enum
 * values of two units to get the level offset between data and display.
 */
using System;
using System.Collections.Generic;

namespace SpectrumAnalyzerInterfaces {
	/// <summary>
	/// 暫定
	/// </summary>
	public enum YUnitType {
		dBm,
		/// <summary>
		/// The differences between these numeric values are what TraceGraphBasic.UnitOffset adds to
		/// displayed levels.
		/// </summary>
		dBuA=73,
		dBuV=107,
	}
	public static class YUnit {
		public static readonly IEnumerable<YUnitType> Types=(YUnitType[])Enum.GetValues(typeof(YUnitType));
		/// <summary>
		/// Null or unmatched text returns null; matching ignores case, so "DBUV" gives dBuV.
		/// </summary>
		private static YUnitType? parse(string s) {
			foreach(var item in Types) {
				if(string.Compare(s,item.ToString(),true)==0)
					return item;
			}
			return null;
		}
		/// <exception cref="ArgumentException"></exception>
		public static YUnitType Parse(string s) {
			var result=parse(s);
			if(result==null) throw new ArgumentException(nameof(s));
			return result.Value;
		}
		public static bool TryParse(string s,out YUnitType result) {
			var nullable=parse(s);
			result=nullable.GetValueOrDefault();
			return nullable!=null;
		}
		public static YUnitType ParseOrDefault(string s) =>
			parse(s).GetValueOrDefault();
	}
}
