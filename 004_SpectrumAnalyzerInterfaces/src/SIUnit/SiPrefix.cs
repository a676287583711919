using System;

namespace SIUnit
{
    /// <summary>
    /// An SI prefix: the symbol written before a unit and the factor it stands for.
    /// </summary>
    public class SiPrefix
    {
        public static readonly SiPrefix[] Items =
        {
            new SiPrefix('p', 1e-12m),
            new SiPrefix('n', 1e-9m),
            new SiPrefix('µ', 1e-6m),
            new SiPrefix('m', 1e-3m),
            new SiPrefix('k', 1e3m),
            new SiPrefix('M', 1e6m),
            new SiPrefix('G', 1e9m),
            new SiPrefix('T', 1e12m),
        };

        readonly decimal _factor;

        public char Symbol { get; private set; }

        SiPrefix(char symbol, decimal factor)
        {
            Symbol = symbol;
            _factor = factor;
        }

        public decimal ToDecimal()
        {
            return _factor;
        }

        /// <summary>
        /// The largest prefix not above the magnitude, so 1500 gives k and 0.05 gives m. Zero and
        /// magnitudes from 1 up to 1000 need none and give null; below 1p the smallest is used.
        /// </summary>
        public static SiPrefix GetSuitablePrefix(decimal value)
        {
            value = Math.Abs(value);
            if (value == 0 || (1 <= value && value < 1000)) return null;
            SiPrefix found = Items[0];
            foreach (var p in Items)
            {
                if (p._factor <= value) found = p;
            }
            return found;
        }
    }
}
