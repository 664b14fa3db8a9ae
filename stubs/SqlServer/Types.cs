// Stand-in for SQL Server: maps declared T-SQL column types (kept by SQLite as the columns' declared types) to the
// SQL Server types sent back, and converts the stored SQLite values to them.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;

namespace WellaBex.SqlServerStandIn
{
    static class Types
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        public static string Base(string decl)
        {
            if (string.IsNullOrEmpty(decl)) return "";
            decl = decl.Trim().Trim('[', ']', '"').ToLowerInvariant();
            int p = decl.IndexOfAny(new[] { '(', ' ' });
            decl = (p < 0 ? decl : decl.Substring(0, p)).Trim('[', ']', '"');
            return decl == "integer" ? "int" : decl;
        }

        static string Kind(string b)
        {
            switch (b)
            {
                case "int": case "integer": return "int";
                case "bigint": return "bigint";
                case "smallint": return "smallint";
                case "tinyint": return "tinyint";
                case "bit": return "bit";
                case "float": case "double": return "float";
                case "real": return "real";
                case "money": case "smallmoney": return "money";
                case "decimal": case "numeric": return "decimal";
                case "datetime": case "smalldatetime": return "datetime";
                case "datetime2": case "datetimeoffset": return "datetime2";
                case "date": return "date";
                case "uniqueidentifier": return "uniqueidentifier";
                case "binary": case "varbinary": case "image": case "timestamp": case "rowversion": case "blob": return "varbinary";
                case "": return null;
            }
            return "nvarchar";
        }

        static readonly Regex IsoDate = new Regex(@"^\d{4}-\d\d-\d\d[ T]\d\d:\d\d(:\d\d(\.\d+)?)?$");
        static readonly Regex GuidText = new Regex(@"^[0-9a-fA-F]{8}-[0-9a-fA-F]{4}-[0-9a-fA-F]{4}-[0-9a-fA-F]{4}-[0-9a-fA-F]{12}$");

        /// <summary>Sets the column's SQL Server type from its declared type, else from the values it holds.</summary>
        public static void Resolve(Col c, string decl, List<object[]> rows, int i)
        {
            string k = Kind(Base(decl));
            if (k == "decimal")
            {
                var m = Regex.Match(decl, @"\(\s*(\d+)\s*(?:,\s*(\d+)\s*)?\)");
                c.Prec = 38; c.Scale = (byte)(m.Success && m.Groups[2].Success ? int.Parse(m.Groups[2].Value) : 0);
                if (Base(decl) == "numeric" && !m.Success) c.Scale = 0;
            }
            if (k == null)
            {
                object v = null;
                foreach (var r in rows) if (r[i] != null) { v = r[i]; break; }
                if (v is long) { k = "int"; foreach (var r in rows) if (r[i] is long l && (l > int.MaxValue || l < int.MinValue)) k = "bigint"; }
                else if (v is double) k = "float";
                else if (v is byte[]) k = "varbinary";
                else if (v is string s) k = IsoDate.IsMatch(s) ? "datetime" : rows.TrueForAll(r => r[i] == null || r[i] is string x && GuidText.IsMatch(x)) ? "uniqueidentifier" : "nvarchar";
                else k = "int";
            }
            c.Type = k;
            for (int r = 0; r < rows.Count; r++) if (rows[r][i] != null) rows[r][i] = To(k, rows[r][i], c);
        }

        public static object To(string k, object v, Col c)
        {
            try
            {
                switch (k)
                {
                    case "int": return Convert.ToInt32(Num(v));
                    case "bigint": return Convert.ToInt64(Num(v));
                    case "smallint": return Convert.ToInt16(Num(v));
                    case "tinyint": return Convert.ToByte(Num(v));
                    case "bit": return v is string s ? (s.Equals("true", StringComparison.OrdinalIgnoreCase) || s == "1") : Convert.ToDouble(v) != 0;
                    case "float": return Convert.ToDouble(v, Inv);
                    case "real": return Convert.ToSingle(v, Inv);
                    case "money": return Math.Round(Convert.ToDecimal(v, Inv), 4);
                    case "decimal": return Math.Round(Convert.ToDecimal(v, Inv), c.Scale);
                    case "datetime": case "datetime2": case "date": return Date(v);
                    case "uniqueidentifier": return v is byte[] b ? new Guid(b) : Guid.Parse(Convert.ToString(v, Inv));
                    case "varbinary": return v is byte[] ? v : v is string t ? System.Text.Encoding.Unicode.GetBytes(t) : BitConverter.GetBytes(Convert.ToInt64(v));
                    default: return v is byte[] bb ? BitConverter.ToString(bb) : v is double d ? d.ToString("R", Inv) : Convert.ToString(v, Inv);
                }
            }
            catch (Exception e) when (e is FormatException || e is InvalidCastException || e is OverflowException)
            {
                throw new SqlErr(245, "Conversion failed when converting the value '" + Convert.ToString(v, Inv) + "' to data type " + k + ".");
            }
        }

        static object Num(object v) => v is string s ? (object)decimal.Parse(s, NumberStyles.Float, Inv) : v is double d ? Math.Round(d) : v;

        public static DateTime Date(object v)
        {
            if (v is string s)
            {
                if (DateTime.TryParseExact(s, new[] { Session.DateFmt, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyyMMdd", "yyyy-MM-dd HH:mm:ss.FFFFFFF" }, Inv, DateTimeStyles.None, out var d)) return d;
                return DateTime.Parse(s, Inv);
            }
            if (v is long l) return new DateTime(1900, 1, 1).AddDays(l);
            if (v is double dd) return new DateTime(1900, 1, 1).AddDays(dd);
            throw new InvalidCastException();
        }
    }
}
