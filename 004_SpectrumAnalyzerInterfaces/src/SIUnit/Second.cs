/*
 * Seconds quantity with unit symbol s; the string constructor parses through the shared parser and
 * throws ArgumentException on bad text.
 */
namespace SIUnit
{
    public class Second : SiUnitBase<Second>
    {
        public override string Unit { get { return "s"; } }

        public Second() : base() { }

        public Second(decimal value) : base(value) { }

        public Second(string s)
        {
            Value = Convert(s);
        }
    }
}
