/*
 * Hertz quantity with unit symbol Hz; string input goes through the shared parser, and text shows
 * up to nine decimals.
 */
namespace SIUnit
{
    public class Hertz : SiUnitBase<Hertz>
    {
        public override string Unit { get { return "Hz"; } }

        public Hertz() : base() { }

        public Hertz(decimal value) : base(value) { }

        public Hertz(string s)
        {
            Value = Convert(s);
        }

        public override string ToString()
        {
            return ToString("0.#########");
        }
    }
}
