/*
 * Adds typed parsing and conversion: Parse builds a fresh T, requires its Unit at the end of the
 * text, strips an optional trailing prefix symbol and scales the number by it, and assigning Value
 * then reselects the display prefix.
 */
using System;
using System.Linq;

namespace SIUnit
{
    public abstract class SiUnitBase<T> : SiUnitBase where T : SiUnitBase, new()
    {
        protected SiUnitBase()
        {
        }

        protected SiUnitBase(decimal v)
            : base(v)
        {
        }

        public static T Parse(string s)
        {
            if (s == null)
            {
                throw new ArgumentNullException("s");
            }

            if (s.Length == 0)
            {
                throw new ArgumentException("s");
            }

            T pu = new T();
            int idx = s.IndexOf(pu.Unit);

            // Only the first occurrence of Unit is checked, so it must sit at the end with at
            // least one character before it; bare unit text, or text that contains the unit
            // earlier, is rejected.
            if (idx < 1 || idx != s.Length - pu.Unit.Length)
            {
                throw new ArgumentException("s");
            }

            s = s.Remove(idx);

            SiPrefix pref = Array.Find(SiPrefix.Items, p => p.Symbol == s.Last());

            try
            {
                // If no suitable prefix found, or user is not interested in using one.
                if (pref == null)
                {
                    pu.Value = decimal.Parse(s.Trim());
                }
                else
                {
                    pu.Value = decimal.Parse(s.Remove(s.Length - 1).Trim()) * pref.ToDecimal();
                }
            }
            catch (Exception)
            { // to be expected
                // Any number format or overflow failure surfaces as ArgumentException.
                throw new ArgumentException("s");
            }

            return pu;
        }

        public static string Convert(decimal d)
        {
            T tmpinst = new T();
            tmpinst.Value = d;

            return tmpinst.ToString();
        }

        public static decimal Convert(string s)
        {
            return Parse(s).Value;
        }
    }
}
