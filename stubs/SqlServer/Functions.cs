// Stand-in for SQL Server: the T-SQL built-in functions that WellaBex calls, registered on each SQLite connection.
using System;
using System.Globalization;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace WellaBex.SqlServerStandIn
{
    static class Functions
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        static bool Null(object o) => o == null || o is DBNull;
        static string Fmt(DateTime d) => d.ToString(Session.DateFmt, Inv);
        static string Str(object o) => o is double d ? d.ToString("R", Inv) : Convert.ToString(o, Inv);

        public static void Register(SqliteConnection cn, Session s)
        {
            cn.CreateFunction("getdate", () => Fmt(DateTime.Now));
            cn.CreateFunction("getutcdate", () => Fmt(DateTime.UtcNow));
            cn.CreateFunction("newid", () => Guid.NewGuid().ToString("D"));
            cn.CreateFunction("spid", () => (long)s.Spid);
            cn.CreateFunction("trancount", () => (long)s.TranCount);
            cn.CreateFunction("tsql_rowcount", () => (long)s.RowCount);
            cn.CreateFunction<object>("db_name", a => s.Db);
            cn.CreateFunction("len", (object x) => Null(x) ? null : (object)(long)Str(x).TrimEnd(' ').Length, true);
            cn.CreateFunction("datalength", (object x) => Null(x) ? null : (object)(long)(x is byte[] b ? b.Length : x is string t ? t.Length * 2 : 8), true);
            cn.CreateFunction<object>("charindex", a =>
            {
                if (Null(a[0]) || Null(a[1])) return null;
                int start = a.Length > 2 && !Null(a[2]) ? Math.Max(0, Convert.ToInt32(a[2]) - 1) : 0;
                string hay = Str(a[1]);
                return start > hay.Length ? 0L : (long)(hay.IndexOf(Str(a[0]), start, StringComparison.OrdinalIgnoreCase) + 1);
            }, true);
            cn.CreateFunction("tsql_left", (object x, object n) => Null(x) || Null(n) ? null : (object)Left(Str(x), Convert.ToInt32(n)), true);
            cn.CreateFunction("tsql_right", (object x, object n) => { if (Null(x) || Null(n)) return null; var t = Str(x); int k = Math.Min(t.Length, Math.Max(0, Convert.ToInt32(n))); return (object)t.Substring(t.Length - k); }, true);
            cn.CreateFunction("tsql_ceiling", (object x) => Null(x) ? null : (object)Math.Ceiling(Convert.ToDouble(x, Inv)), true);
            cn.CreateFunction("tsql_floor", (object x) => Null(x) ? null : (object)Math.Floor(Convert.ToDouble(x, Inv)), true);
            cn.CreateFunction("replicate", (object x, object n) => Null(x) || Null(n) ? null : (object)string.Concat(System.Linq.Enumerable.Repeat(Str(x), Math.Max(0, Convert.ToInt32(n)))), true);
            cn.CreateFunction("space", (object n) => Null(n) ? null : (object)new string(' ', Math.Max(0, Convert.ToInt32(n))), true);
            cn.CreateFunction("isnumeric", (object x) => Null(x) ? 0L : double.TryParse(Str(x), NumberStyles.Float, Inv, out _) ? 1L : 0L, true);
            cn.CreateFunction("year", (object d) => Null(d) ? null : (object)(long)Types.Date(d).Year, true);
            cn.CreateFunction("month", (object d) => Null(d) ? null : (object)(long)Types.Date(d).Month, true);
            cn.CreateFunction("day", (object d) => Null(d) ? null : (object)(long)Types.Date(d).Day, true);
            cn.CreateFunction("dateadd", (string p, object n, object d) => Null(n) || Null(d) ? null : (object)Fmt(DateAdd(p, Convert.ToDouble(n, Inv), Types.Date(d))), true);
            cn.CreateFunction("datediff", (string p, object a, object b) => Null(a) || Null(b) ? null : (object)DateDiff(p, Types.Date(a), Types.Date(b)), true);
            cn.CreateFunction("datepart", (string p, object d) => Null(d) ? null : (object)DatePart(p, Types.Date(d)), true);
            cn.CreateFunction("datename", (string p, object d) => Null(d) ? null : Norm(p) == "month" ? Types.Date(d).ToString("MMMM", Inv) : Norm(p) == "weekday" ? Types.Date(d).DayOfWeek.ToString() : (object)DatePart(p, Types.Date(d)).ToString(Inv), true);
            cn.CreateFunction<object>("tsql_convert", a => ConvertTo(Str(a[0]), a[1], a.Length > 2 && !Null(a[2]) ? System.Convert.ToInt32(a[2]) : 0), true);
            cn.CreateFunction("quotename", (object x) => Null(x) ? null : (object)("[" + Str(x).Replace("]", "]]") + "]"), true);
            cn.CreateFunction("change_tracking_current_version", () => s.CurrentCtVersion());
            cn.CreateFunction("ct_context", () => (object)s.CtContext);
            cn.CreateFunction("ct_tx", () => s.CtTx);
            cn.CreateFunction("tsql_typebase", (string t) => Types.Base(t), true);
            cn.CreateFunction("tsql_typeinfo", (string t, string what) => TypeInfo(t ?? "", what), true);
            cn.CreateFunction<object>("object_id", a =>
            {
                if (Null(a[0])) return null;
                var parts = Regex.Replace(Str(a[0]), @"[\[\]""]", "").Split('.');
                string name = parts[parts.Length - 1], db = parts.Length >= 3 ? parts[parts.Length - 3] : "";
                string schema = name.StartsWith("#") ? "temp" : db.Length > 0 && !s.IsCurrentDb(db) ? TSql.Q(s.Attach(db)) : "main";
                using (var c = cn.CreateCommand())
                {
                    c.CommandText = "SELECT rowid FROM " + schema + ".sqlite_master WHERE name = $n COLLATE NOCASE AND type IN ('table','view','trigger','index')";
                    c.Parameters.AddWithValue("$n", name);
                    return c.ExecuteScalar();
                }
            });
            cn.CreateFunction("object_definition", (object id) =>
            {
                if (Null(id)) return null;
                using (var c = cn.CreateCommand()) { c.CommandText = "SELECT sql FROM main.sqlite_master WHERE rowid = $i AND type IN ('view','trigger')"; c.Parameters.AddWithValue("$i", id); return c.ExecuteScalar(); }
            });
        }

        // INFORMATION_SCHEMA / sys.columns sizes of a declared type: length (chars), bytes, precision, scale
        static object TypeInfo(string t, string what)
        {
            string b = Types.Base(t);
            var m = Regex.Match(t, @"\(\s*(\d+|max)\s*(?:,\s*(\d+)\s*)?\)", RegexOptions.IgnoreCase);
            bool chars = TSql.StringTypes.Contains(b), bin = b == "binary" || b == "varbinary" || b == "image";
            // The DDL keeps a (max) type without its length (SQLite takes no "max"), so a string or binary type without one is a max type.
            bool max = m.Success ? m.Groups[1].Value.ToLowerInvariant() == "max" : chars || bin || b == "xml";
            long n = m.Success && !max ? long.Parse(m.Groups[1].Value) : 0;
            switch (what)
            {
                case "length": return chars || bin ? (object)(max ? (b == "ntext" ? 1073741823L : b == "text" || b == "image" ? 2147483647L : -1L) : n == 0 ? 1L : n) : null;
                case "bytes": return chars || bin ? (max ? -1L : (n == 0 ? 1 : n) * (b.StartsWith("n") ? 2 : 1)) : b == "bigint" || b == "float" || b == "money" || b == "datetime" ? 8L : b == "uniqueidentifier" ? 16L : b == "bit" || b == "tinyint" ? 1L : b == "smallint" ? 2L : b == "decimal" || b == "numeric" ? 9L : 4L;
                case "precision":
                    switch (b) { case "int": return 10L; case "bigint": return 19L; case "smallint": return 5L; case "tinyint": return 3L; case "float": return 53L; case "real": return 24L; case "money": return 19L; case "smallmoney": return 10L; case "decimal": case "numeric": return m.Success ? n : 18L; }
                    return null;
                case "scale":
                    switch (b) { case "int": case "bigint": case "smallint": case "tinyint": return 0L; case "money": case "smallmoney": return 4L; case "decimal": case "numeric": return m.Success && m.Groups[2].Success ? long.Parse(m.Groups[2].Value) : 0L; }
                    return null;
            }
            return null;
        }

        static string Left(string t, int n) => t.Substring(0, Math.Min(t.Length, Math.Max(0, n)));

        static string Norm(string p)
        {
            switch ((p ?? "").ToLowerInvariant())
            {
                case "yy": case "yyyy": case "year": return "year";
                case "qq": case "q": case "quarter": return "quarter";
                case "mm": case "m": case "month": return "month";
                case "dy": case "y": case "dayofyear": return "dayofyear";
                case "dd": case "d": case "day": return "day";
                case "wk": case "ww": case "week": return "week";
                case "dw": case "w": case "weekday": return "weekday";
                case "hh": case "hour": return "hour";
                case "mi": case "n": case "minute": return "minute";
                case "ss": case "s": case "second": return "second";
                case "ms": case "millisecond": return "millisecond";
            }
            throw new SqlErr(155, "'" + p + "' is not a recognized datepart option.", 15);
        }

        static DateTime DateAdd(string p, double n, DateTime d)
        {
            int i = (int)n;
            switch (Norm(p))
            {
                case "year": return d.AddYears(i);
                case "quarter": return d.AddMonths(3 * i);
                case "month": return d.AddMonths(i);
                case "week": return d.AddDays(7 * i);
                case "hour": return d.AddHours(i);
                case "minute": return d.AddMinutes(i);
                case "second": return d.AddSeconds(i);
                case "millisecond": return d.AddMilliseconds(i);
                default: return d.AddDays(i);
            }
        }

        static long DateDiff(string p, DateTime a, DateTime b)
        {
            switch (Norm(p))
            {
                case "year": return b.Year - a.Year;
                case "quarter": return (b.Year - a.Year) * 4 + (b.Month - 1) / 3 - (a.Month - 1) / 3;
                case "month": return (b.Year - a.Year) * 12 + b.Month - a.Month;
                case "week": return ((b.Date - a.Date).Days + (int)a.DayOfWeek - (int)b.DayOfWeek) / 7;
                case "hour": return (long)(Trunc(b, TimeSpan.TicksPerHour) - Trunc(a, TimeSpan.TicksPerHour)).TotalHours;
                case "minute": return (long)(Trunc(b, TimeSpan.TicksPerMinute) - Trunc(a, TimeSpan.TicksPerMinute)).TotalMinutes;
                case "second": return (long)(Trunc(b, TimeSpan.TicksPerSecond) - Trunc(a, TimeSpan.TicksPerSecond)).TotalSeconds;
                case "millisecond": return (long)(b - a).TotalMilliseconds;
                default: return (b.Date - a.Date).Days;
            }
        }

        static DateTime Trunc(DateTime d, long unit) => new DateTime(d.Ticks - d.Ticks % unit);

        static long DatePart(string p, DateTime d)
        {
            switch (Norm(p))
            {
                case "year": return d.Year;
                case "quarter": return (d.Month - 1) / 3 + 1;
                case "month": return d.Month;
                case "dayofyear": return d.DayOfYear;
                case "week": return Inv.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday);
                case "weekday": return (int)d.DayOfWeek + 1;
                case "hour": return d.Hour;
                case "minute": return d.Minute;
                case "second": return d.Second;
                case "millisecond": return d.Millisecond;
                default: return d.Day;
            }
        }

        /// <summary>CONVERT/CAST: type is the T-SQL type text, e.g. "nvarchar(10)" or "int".</summary>
        static object ConvertTo(string type, object v, int style)
        {
            if (Null(v)) return null;
            string b = Types.Base(type);
            try
            {
                switch (b)
                {
                    case "int": case "bigint": case "smallint": case "tinyint":
                        return v is string s ? (long)decimal.Parse(s.Trim(), NumberStyles.Float, Inv) : v is double d ? (long)Math.Truncate(d) : v;
                    case "bit":
                        return v is string t ? (t.Equals("true", StringComparison.OrdinalIgnoreCase) || t.Trim() == "1" ? 1L : t.Equals("false", StringComparison.OrdinalIgnoreCase) || t.Trim() == "0" ? 0L : throw new FormatException()) : System.Convert.ToDouble(v, Inv) != 0 ? 1L : 0L;
                    case "float": case "real": case "decimal": case "numeric": case "money": case "smallmoney":
                        {
                            double x = v is string s2 ? double.Parse(s2.Trim(), NumberStyles.Float, Inv) : System.Convert.ToDouble(v, Inv);
                            var m = Regex.Match(type, @",\s*(\d+)");
                            if (b == "money" || b == "smallmoney") x = Math.Round(x, 4);
                            else if (b == "decimal" || b == "numeric") x = Math.Round(x, m.Success ? int.Parse(m.Groups[1].Value) : 0);
                            return x;
                        }
                    case "datetime": case "smalldatetime": case "datetime2": case "date":
                        {
                            DateTime dt = v is string s3 && style != 0 ? DateTime.ParseExact(s3, StyleFormat(style), Inv) : Types.Date(v);
                            return Fmt(b == "date" ? dt.Date : dt);
                        }
                    case "uniqueidentifier":
                        return (v is byte[] g ? new Guid(g) : Guid.Parse(Str(v))).ToString("D");
                    case "binary": case "varbinary": case "image":
                        return v is byte[] ? v : System.Text.Encoding.Unicode.GetBytes(Str(v));
                }
                string r;
                if (v is string sv && style != 0 && Regex.IsMatch(sv, @"^\d{4}-\d\d-\d\d")) r = Types.Date(sv).ToString(StyleFormat(style), Inv);
                else r = v is byte[] bytes ? System.Text.Encoding.Unicode.GetString(bytes) : Str(v);
                var len = Regex.Match(type, @"\(\s*(\d+)\s*\)");
                return len.Success ? Left(r, int.Parse(len.Groups[1].Value)) : b.EndsWith("char") && !type.Contains("(") ? Left(r, 30) : r;
            }
            catch (Exception e) when (e is FormatException || e is OverflowException || e is InvalidCastException)
            {
                throw new SqlErr(245, "Conversion failed when converting the value '" + Str(v) + "' to data type " + b + ".");
            }
        }

        static string StyleFormat(int style)
        {
            switch (style % 100)
            {
                case 1: return "MM/dd/yyyy";
                case 3: return "dd/MM/yyyy";
                case 4: return "dd.MM.yyyy";
                case 5: return "dd-MM-yyyy";
                case 8: return "HH:mm:ss";
                case 12: return "yyyyMMdd";
                case 20: return "yyyy-MM-dd HH:mm:ss";
                case 21: return Session.DateFmt;
                case 23: return "yyyy-MM-dd";
                case 26: return "yyyy-MM-ddTHH:mm:ss.fff";
            }
            return Session.DateFmt;
        }
    }
}
