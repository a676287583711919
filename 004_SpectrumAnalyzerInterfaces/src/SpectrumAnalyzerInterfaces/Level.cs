namespace SpectrumAnalyzerInterfaces
{
    static class Level
    {
        private const char space = ' ';

        internal static string GetText(double value1, YUnitType value2)
        {
            // Doubles keep exactly two decimals: -12.3456 gives "-12.35" before the unit.
            return value1.ToString("0.00") + space + value2.ToString();
        }

        internal static string GetText(decimal value1, YUnitType value2)
        {
            // Decimals show at most one decimal and none when whole, so 5.0 gives "5".
            return value1.ToString("0.#") + space + value2.ToString();
        }
    }
}
