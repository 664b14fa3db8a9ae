using System;

namespace WellaBex
{
    /// <summary>
    /// Lets any comparable value pass as IFormattable: a value that formats itself gets the
    /// format, any other is written with ToString.
    /// </summary>
    public class FormattableWrapper<T> : IFormattable, IComparable<FormattableWrapper<T>>
        where T : IComparable<T>
    {
        public FormattableWrapper(T value)
        {
            Value = value;
        }

        public T Value { get; private set; }

        public string ToString(string format, IFormatProvider formatProvider)
        {
            if (Value == null)
                return string.Empty;
            var formattable = Value as IFormattable;
            if (formattable != null)
                return formattable.ToString(format, formatProvider);
            return Value.ToString();
        }

        public override string ToString()
        {
            return ToString(null, null);
        }

        public int CompareTo(FormattableWrapper<T> other)
        {
            if (other == null)
                return 1;
            if (Value == null)
                return other.Value == null ? 0 : -1;
            return Value.CompareTo(other.Value);
        }
    }
}
