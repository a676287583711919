/*
 * Formats a level followed by a space and its unit name: doubles get exactly two decimals (-12.5
 * gives "-12.50"), decimals at most one.
 */
namespace SpectrumAnalyzerInterfaces
{
    static class Level
    {
        private const char space = ' ';

        internal static string GetText(double level, YUnitType unit)
        {
            return level.ToString("0.00") + space + unit.ToString();
        }

        internal static string GetText(decimal level, YUnitType unit)
        {
            return level.ToString("0.#") + space + unit.ToString();
        }
    }
}
