// Stand-in for CSLA .NET: Csla.Validation.CommonRules, written from this code's calls.
using System;
using System.Linq;
using System.Reflection;

namespace Csla.Validation
{
    /// <summary>Rules the business objects use: required text, text length, minimum integer.</summary>
    public static class CommonRules
    {
        /// <summary>Arguments of StringMaxLength: the property and its greatest length.</summary>
        [Serializable]
        public class MaxLengthRuleArgs : RuleArgs
        {
            public MaxLengthRuleArgs(string propertyName, int maxLength) : base(propertyName)
            {
                MaxLength = maxLength;
            }

            public int MaxLength { get; }
        }

        /// <summary>Arguments of IntegerMinValue: the property and its least value.</summary>
        [Serializable]
        public class IntegerMinValueRuleArgs : RuleArgs
        {
            public IntegerMinValueRuleArgs(string propertyName, int minValue) : base(propertyName)
            {
                MinValue = minValue;
            }

            public int MinValue { get; }
        }

        /// <summary>Broken when the text property is empty.</summary>
        public static bool StringRequired(object target, RuleArgs e)
        {
            var value = Convert.ToString(GetPropertyValue(target, e.PropertyName));
            if (string.IsNullOrEmpty(value))
            {
                e.Description = e.PropertyName + " required";
                return false;
            }
            return true;
        }

        /// <summary>Broken when the text property is longer than MaxLengthRuleArgs.MaxLength.</summary>
        public static bool StringMaxLength(object target, RuleArgs e)
        {
            var args = (MaxLengthRuleArgs)e;
            var value = Convert.ToString(GetPropertyValue(target, e.PropertyName));
            if (value != null && value.Length > args.MaxLength)
            {
                e.Description = e.PropertyName + " can not exceed " + args.MaxLength + " characters";
                return false;
            }
            return true;
        }

        /// <summary>Broken when the integer property is less than IntegerMinValueRuleArgs.MinValue.</summary>
        public static bool IntegerMinValue(object target, RuleArgs e)
        {
            var args = (IntegerMinValueRuleArgs)e;
            var raw = GetPropertyValue(target, e.PropertyName);
            if (raw == null) return true;
            if (Convert.ToInt64(raw) < args.MinValue)
            {
                e.Description = e.PropertyName + " can not be less than " + args.MinValue;
                return false;
            }
            return true;
        }

        /// <summary>Reads a property by name (public or not; the most derived one where it is redeclared).</summary>
        private static object GetPropertyValue(object target, string propertyName)
        {
            const BindingFlags flags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
            for (var type = target.GetType(); type != null; type = type.BaseType)
            {
                var property = type.GetProperties(flags | BindingFlags.DeclaredOnly)
                    .FirstOrDefault(p => string.Equals(p.Name, propertyName, StringComparison.OrdinalIgnoreCase) && p.GetIndexParameters().Length == 0 && p.CanRead);
                if (property != null) return property.GetValue(target, null);
            }
            throw new ArgumentException("Property " + propertyName + " not found on " + target.GetType().FullName);
        }
    }
}
