/*
 * Checks parsing and printing of SI quantities with prefixes, case-insensitive parsing of level
 * units, and the conversion of analyzer settings to and from EmcScan.ClassSaParameter.
 */
using System;
using System.Windows.Forms;
using SIUnit;
using SpectrumAnalyzerInterfaces;
using Xunit;

public class UnitTests
{
    [Fact]
    public void SiUnitsParseAndPrintWithPrefixes()
    {
        Assert.Equal(1500m, Hertz.Parse("1.5kHz").Value);
        Assert.Equal(2e-6m, Second.Convert("2 µs"));
        Assert.Equal(7m, Hertz.Convert("7Hz"));
        // Values print with the largest fitting prefix, so 1500 Hz becomes "1.5 kHz" and 0 Hz
        // stays "0 Hz".
        Assert.Equal("1.5 kHz", new Hertz(1500).ToString());
        Assert.Equal("0 Hz", new Hertz(0).ToString());
        Assert.Equal("50 ms", new Second(0.05m).ToString());
        // No number, trailing text and a non-numeric value are each refused.
        foreach (var bad in new[] { "Hz", "1kHzx", "xkHz" })
            Assert.Throws<ArgumentException>(() => Hertz.Parse(bad));
    }

    [Fact]
    public void YUnitParsesIgnoringCase()
    {
        Assert.Equal(YUnitType.dBuV, YUnit.Parse("DBUV"));
        Assert.True(YUnit.TryParse("dbua", out var u) && u == YUnitType.dBuA);
        // An unknown unit falls back to dBm in ParseOrDefault, whereas Parse throws.
        Assert.Equal(YUnitType.dBm, YUnit.ParseOrDefault("W"));
        Assert.Throws<ArgumentException>(() => YUnit.Parse("W"));
    }

    [Fact]
    public void AnalyzerParameterConvertsBothWays()
    {
        var sac = new SpectrumAnalyzerConfiguration();
        // The configuration control sits on a form, which Dispose removes with the control.
        using var form = new Form { Controls = { sac } };
        var cc = new EmcScan.ClassSaParameter { FreqStart = "100", FreqStop = "250", FreqDCcoupl = true, PreAmp = 1, ReferenceLevelDbm = "-10", SweepTimeS = "50", Rbw = "100", TracePoint = "501", RbwAuto = true, SaName = "SA" };
        cc.DetectorN[1] = 2;
        var p = sac.ZeroGetParameter(cc);
        // The strings are read as MHz, ms and kHz: "100" gives 100 MHz, "50" gives 0.05 s and
        // "100" gives 100 kHz. Center 175 MHz and span 150 MHz follow from start and stop.
        Assert.Equal((100e6m, 250e6m, 175e6m, 150e6m, "DC", "1", -10m, 0.05m, 100e3m, 501m, true, 2, "dBm"), (p.FreqSTAR, p.FreqSTOP, p.FreqCENT, p.FreqSPAN, p.COUPLE, p.PREAMP, p.REF, p.SWT, p.RBW, p.PTS, p.AutoRBW, p.DETn[1], p.UNIT));
        var back = sac.ZeroSetParameter(p, new EmcScan.ClassSaParameter());
        // Sweep time and RBW are compared as numbers, because their text format after conversion
        // is not asserted.
        Assert.Equal(("100", "250", true, 1, "-10", 50m, 100m, "501", true, 2, "SA"), (back.FreqStart, back.FreqStop, back.FreqDCcoupl, back.PreAmp, back.ReferenceLevelDbm, decimal.Parse(back.SweepTimeS), decimal.Parse(back.Rbw), back.TracePoint, back.RbwAuto, back.DetectorN[1], back.SaName));
        sac.SetParameter(p);
        var shown = sac.GetParameter();
        Assert.Equal((100e6m, 250e6m), (shown.FreqSTAR, shown.FreqSTOP));
    }
}
