/*
 * A fixed set of colour-count choices: 8, 16, 32, 64, 128 and 256. Each is stored as one less than
 * its count and shown by ToString as the count. Items collects them by reflection, sorted by
 * Value, and equality compares Value alone.
 */
using System.Linq;
using System.Reflection;
struct ScaleColorNum
{
    /// <summary>
    /// Each read builds a new array, and every public static field must be of this type for the
    /// cast to succeed.
    /// </summary>
    public static ScaleColorNum[] Items
    {
        get
        {
            return typeof(ScaleColorNum)
                .GetFields(BindingFlags.Static | BindingFlags.Public)
                .Where((field) => field.ReflectedType == typeof(ScaleColorNum))
                .Select((field) => new { field, obj = (ScaleColorNum)field.GetValue(null) })
                .OrderBy((d) => d.obj.Value)
                .Select((d) => d.obj)
                .ToArray();
        }
    }
    /// <summary>
    /// Holds 7; ToString gives "8".
    /// </summary>
    public static readonly ScaleColorNum N008 = new ScaleColorNum(8 - 1);
    public static readonly ScaleColorNum N016 = new ScaleColorNum(16 - 1);
    public static readonly ScaleColorNum N032 = new ScaleColorNum(32 - 1);
    public static readonly ScaleColorNum N064 = new ScaleColorNum(64 - 1);
    public static readonly ScaleColorNum N128 = new ScaleColorNum(128 - 1);
    public static readonly ScaleColorNum N256 = new ScaleColorNum(256 - 1);
    public readonly int Value;
    private ScaleColorNum(int value)
    {
        Value = value;
    }
    public override string ToString()
    {
        return (Value + 1).ToString();
    }
    public override bool Equals(object obj)
    {
        //Check for null and compare run-time types.
        if (obj == null || obj.GetType() != typeof(ScaleColorNum)) return false;
        return this.Value == ((ScaleColorNum)obj).Value;
    }
    public override int GetHashCode()
    {
        return Value.GetHashCode();
    }
    public static bool operator ==(ScaleColorNum x, ScaleColorNum y)
    {
        return x.Value == y.Value;
    }
    public static bool operator !=(ScaleColorNum x, ScaleColorNum y)
    {
        return x.Value != y.Value;
    }

}
