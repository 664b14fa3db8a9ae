// Stand-in for the OData $filter reading of the WellaBex REST API (the part of the server's web front that the
// ApiSyncClient's queries reach): the expressions ApiReader.BuildFilter writes (eq ne gt ge lt le, and/or/not,
// parentheses, 'text', guid'..', datetime'..', null, true/false, numbers, substringof(x,Field), a path like
// Account/Name, and Coords/any(c: c/Coord eq ..)), evaluated over one record (column name -> value).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;

namespace WellaBex.ServerStandIn
{
    sealed class ODataFilter
    {
        readonly List<string> tokens = new List<string>();
        int pos;
        /// <summary>Reads a path (e.g. "Account/Name", "Coords") of a record; null when the record has no such value.</summary>
        readonly Func<IDictionary<string, object>, string, object> resolve;

        ODataFilter(string text, Func<IDictionary<string, object>, string, object> resolve)
        {
            foreach (Match m in Regex.Matches(text, @"\s*(guid'[^']*'|datetime'[^']*'|'(?:[^']|'')*'|\(|\)|,|:|[\w./]+)"))
                tokens.Add(m.Groups[1].Value);
            this.resolve = resolve;
        }

        /// <summary>Whether record passes filter (an empty filter lets every record through).</summary>
        public static bool Matches(string filter, IDictionary<string, object> record, Func<IDictionary<string, object>, string, object> resolve)
        {
            if (string.IsNullOrWhiteSpace(filter)) return true;
            var f = new ODataFilter(filter, resolve);
            f.pos = 0;
            return Truth(f.Or(record));
        }

        string Peek { get { return pos < tokens.Count ? tokens[pos] : null; } }

        string Next() { return tokens[pos++]; }

        bool Is(string word) { return string.Equals(Peek, word, StringComparison.OrdinalIgnoreCase); }

        static bool Truth(object v) { return v is bool && (bool)v; }

        object Or(IDictionary<string, object> r)
        {
            object left = And(r);
            while (Is("or")) { Next(); object right = And(r); left = Truth(left) || Truth(right); }
            return left;
        }

        object And(IDictionary<string, object> r)
        {
            object left = Comparison(r);
            while (Is("and")) { Next(); object right = Comparison(r); left = Truth(left) && Truth(right); }
            return left;
        }

        object Comparison(IDictionary<string, object> r)
        {
            if (Is("not")) { Next(); return !Truth(Comparison(r)); }
            object left = Operand(r);
            string op = Peek == null ? null : Peek.ToLowerInvariant();
            if (op == "eq" || op == "ne" || op == "gt" || op == "ge" || op == "lt" || op == "le")
            {
                Next();
                object right = Operand(r);
                int? c = Compare(left, right);
                switch (op)
                {
                    case "eq": return c == 0;
                    case "ne": return c != 0;
                    case "gt": return c > 0;
                    case "ge": return c >= 0;
                    case "lt": return c < 0;
                    default: return c <= 0;
                }
            }
            return left;
        }

        object Operand(IDictionary<string, object> r)
        {
            string t = Next();
            if (t == "(") { object v = Or(r); Next(); return v; }
            if (t.StartsWith("'", StringComparison.Ordinal)) return t.Substring(1, t.Length - 2).Replace("''", "'");
            if (t.StartsWith("guid'", StringComparison.OrdinalIgnoreCase)) return new Guid(t.Substring(5, t.Length - 6));
            if (t.StartsWith("datetime'", StringComparison.OrdinalIgnoreCase))
                return DateTime.Parse(t.Substring(9, t.Length - 10), CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal);
            if (t.Equals("null", StringComparison.OrdinalIgnoreCase)) return null;
            if (t.Equals("true", StringComparison.OrdinalIgnoreCase)) return true;
            if (t.Equals("false", StringComparison.OrdinalIgnoreCase)) return false;
            decimal number;
            if (decimal.TryParse(t, NumberStyles.Number, CultureInfo.InvariantCulture, out number)) return number;
            if (t.Equals("substringof", StringComparison.OrdinalIgnoreCase) && Is("("))
            {
                Next();
                object part = Operand(r);
                Next(); // ,
                object whole = Operand(r);
                Next(); // )
                return whole != null && part != null && Convert.ToString(whole, CultureInfo.InvariantCulture).IndexOf(Convert.ToString(part, CultureInfo.InvariantCulture), StringComparison.OrdinalIgnoreCase) >= 0;
            }
            if (t.EndsWith("/any", StringComparison.OrdinalIgnoreCase) && Is("("))
            {
                // Coords/any(c: c/Coord eq 'x'): true when one element of the collection passes.
                Next();
                string variable = Next();
                Next(); // :
                int start = pos;
                var items = resolve(r, t.Substring(0, t.Length - 4)) as IEnumerable<IDictionary<string, object>>;
                bool any = false;
                if (items != null)
                    foreach (var item in items)
                    {
                        pos = start;
                        var scoped = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                        foreach (var kv in item) scoped[variable + "/" + kv.Key] = kv.Value;
                        any |= Truth(Or(scoped));
                    }
                pos = start;
                Or(new Dictionary<string, object>()); // skip the lambda body
                Next(); // )
                return any;
            }
            return resolve(r, t);
        }

        /// <summary>null when the two cannot be ordered (a null against a value counts as different).</summary>
        static int? Compare(object a, object b)
        {
            if (a is string && ((string)a).Length == 0 && b == null || b is string && ((string)b).Length == 0 && a == null)
                return 1;
            if (a == null || a is DBNull) return b == null || b is DBNull ? 0 : (int?)null;
            if (b == null || b is DBNull) return null;
            if (a is Guid || b is Guid)
            {
                Guid ga, gb;
                if (Guid.TryParse(a.ToString(), out ga) && Guid.TryParse(b.ToString(), out gb)) return ga.CompareTo(gb);
                return null;
            }
            if (a is DateTime || b is DateTime)
            {
                try { return Convert.ToDateTime(a, CultureInfo.InvariantCulture).CompareTo(Convert.ToDateTime(b, CultureInfo.InvariantCulture)); }
                catch (FormatException) { return null; }
            }
            if (a is bool || b is bool) return Convert.ToBoolean(a, CultureInfo.InvariantCulture).CompareTo(Convert.ToBoolean(b, CultureInfo.InvariantCulture));
            if (a is string || b is string)
                return string.Compare(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.OrdinalIgnoreCase);
            return Convert.ToDecimal(a, CultureInfo.InvariantCulture).CompareTo(Convert.ToDecimal(b, CultureInfo.InvariantCulture));
        }
    }
}
