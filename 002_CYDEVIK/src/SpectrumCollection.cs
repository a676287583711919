/*
 * Names a list of Spectrum objects as its own type, adding no members.
 */
using System.Collections.Generic;

namespace CYDEVIK {
	public class SpectrumCollection : List<Spectrum> {

	}
}
