/*
 * Holds a decimal quantity in base units and, on every Value assignment, picks a prefix through
 * SiPrefix.GetSuitablePrefix, so display text is Value divided by that prefix, followed by its
 * symbol and the unit.
 */
namespace SIUnit
{
    public abstract class SiUnitBase
    {
        decimal _value;

        public abstract string Unit { get; }

        public SiPrefix Prefix { get; private set; }
        
        public string PrefixedUnit => Prefix?.Symbol.ToString() + Unit;

        public decimal PrefixedValue
        {
            get
            {
                decimal divisor = Prefix?.ToDecimal() ?? decimal.Zero;

                // A null prefix, or one whose ToDecimal is zero, yields the unscaled Value, which
                // also avoids dividing by zero.
                return decimal.Zero == divisor ? Value : Value / divisor;
            }
        }

        public decimal Value
        {
            get { return _value; }
            set
            {
                Prefix = SiPrefix.GetSuitablePrefix(value);
                _value = value;
            }
        }

        protected SiUnitBase()
        {
        }

        protected SiUnitBase(decimal v)
        {
            Value = v;
        }

        public override string ToString()
        {
            return ToString(null);
        }

        public string ToString(string format)
        {
            return PrefixedValue.ToString(format) + " " + PrefixedUnit;
        }
    }
}
