// Stand-in for SQL Server: user functions of a database. CREATE ASSEMBLY + CREATE FUNCTION/AGGREGATE ... EXTERNAL NAME
// run the assembly's CLR code (as SQL Server's CLR integration does); CREATE FUNCTION ... AS BEGIN RETURN expr END runs
// the expression. Kept in side tables of the database and registered on SQLite at each open (the functions' table also
// keeps the stored procedures, kind 'proc', Ddl.cs).
using System;
using System.Collections.Generic;
using System.Data.SqlTypes;
using System.IO;
using System.Linq;
using System.Reflection;
using Microsoft.Data.Sqlite;

namespace WellaBex.SqlServerStandIn
{
    sealed partial class Session
    {
        const string UserTables = "CREATE TABLE IF NOT EXISTS main.__standin_assemblies(name TEXT PRIMARY KEY COLLATE NOCASE, bytes BLOB);" +
            "CREATE TABLE IF NOT EXISTS main.__standin_functions(name TEXT PRIMARY KEY COLLATE NOCASE, kind TEXT, asm TEXT, cls TEXT, method TEXT, params TEXT, body TEXT, ret TEXT);";
        static readonly Dictionary<string, Assembly> loaded = new Dictionary<string, Assembly>();

        List<object[]> Rows(string sql, params object[] args)
        {
            using (var c = cn.CreateCommand())
            {
                c.CommandText = sql;
                for (int i = 0; i < args.Length; i++) c.Parameters.AddWithValue("$" + i, args[i] ?? DBNull.Value);
                var r = new List<object[]>();
                using (var rd = c.ExecuteReader()) while (rd.Read()) { var row = new object[rd.FieldCount]; rd.GetValues(row); r.Add(row); }
                return r;
            }
        }

        void RegisterUserFunctions()
        {
            foreach (var f in Rows("SELECT name, kind, asm, cls, method, params, body FROM main.__standin_functions WHERE kind <> 'proc'"))
                try { Register((string)f[0], (string)f[1], f[2] as string, f[3] as string, f[4] as string, f[5] as string, f[6] as string); }
                catch (Exception e) { Console.Error.WriteLine("function " + f[0] + " not registered: " + e.Message); }
        }

        Assembly LoadAssembly(string name)
        {
            var row = Rows("SELECT bytes FROM main.__standin_assemblies WHERE name = $0", name).FirstOrDefault();
            if (row == null) throw new SqlErr(6528, "Assembly '" + name + "' was not found in the database.");
            var bytes = (byte[])row[0];
            string key = Convert.ToBase64String(System.Security.Cryptography.SHA1.Create().ComputeHash(bytes));
            lock (loaded) { if (!loaded.TryGetValue(key, out var a)) loaded[key] = a = Assembly.Load(bytes); return a; }
        }

        void Register(string name, string kind, string asm, string cls, string method, string prms, string body)
        {
            if (kind == "sql")
            {
                var names = (prms ?? "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                cn.CreateFunction<object>(name, args =>
                {
                    using (var c = cn.CreateCommand())
                    {
                        c.CommandText = body;
                        for (int i = 0; i < names.Length; i++) c.Parameters.AddWithValue(names[i], i < args.Length ? args[i] ?? DBNull.Value : DBNull.Value);
                        return c.ExecuteScalar();
                    }
                });
                return;
            }
            var type = LoadAssembly(asm).GetType(cls, true, true);
            if (kind == "agg")
            {
                var init = type.GetMethod("Init"); var acc = type.GetMethod("Accumulate"); var term = type.GetMethod("Terminate");
                cn.CreateAggregate<object, StrongBox, object>(name, null,
                    (box, v) =>
                    {
                        if (box == null) { box = new StrongBox { Value = Activator.CreateInstance(type) }; init.Invoke(box.Value, null); }
                        acc.Invoke(box.Value, new[] { ToClr(acc.GetParameters()[0].ParameterType, v) });
                        return box;
                    },
                    box => box == null ? null : FromClr(term.Invoke(box.Value, null)));
                return;
            }
            var m = type.GetMethod(method, BindingFlags.Public | BindingFlags.Static | BindingFlags.IgnoreCase) ?? throw new SqlErr(6505, "Could not find method '" + method + "' for type '" + cls + "' in assembly '" + asm + "'.");
            var ps = m.GetParameters();
            cn.CreateFunction<object>(name, args => FromClr(m.Invoke(null, ps.Select((p, i) => ToClr(p.ParameterType, i < args.Length ? args[i] : null)).ToArray())));
        }

        sealed class StrongBox { public object Value; }

        // SQLite value -> CLR parameter (SqlString, SqlDouble, ... or plain types)
        static object ToClr(Type t, object v)
        {
            if (v is DBNull) v = null;
            if (typeof(INullable).IsAssignableFrom(t))
            {
                if (v == null) return t.GetField("Null", BindingFlags.Public | BindingFlags.Static).GetValue(null);
                var inner = t.GetProperty("Value").PropertyType;
                return Activator.CreateInstance(t, Plain(inner, v));
            }
            return v == null ? null : Plain(Nullable.GetUnderlyingType(t) ?? t, v);
        }

        static object Plain(Type t, object v)
        {
            if (t == typeof(string)) return v is byte[] b ? BitConverter.ToString(b) : Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture);
            if (t == typeof(Guid)) return v is byte[] g ? new Guid(g) : Guid.Parse(Convert.ToString(v));
            if (t == typeof(DateTime)) return Types.Date(v);
            if (t == typeof(bool)) return Convert.ToDouble(v) != 0;
            if (t == typeof(byte[])) return v as byte[];
            return Convert.ChangeType(v, t, System.Globalization.CultureInfo.InvariantCulture);
        }

        static object FromClr(object r)
        {
            if (r is INullable n) { if (n.IsNull) return null; r = r.GetType().GetProperty("Value").GetValue(r); }
            var v = ToSqlite(r);
            return v is DBNull ? null : v is int i ? (long)i : v is short s ? (long)s : v is byte by ? (long)by : v;
        }

        /// <summary>CREATE ASSEMBLY / FUNCTION / AGGREGATE; false when the statement is none of these.</summary>
        bool CreateUserObject(List<Tok> t, string what)
        {
            Raw(UserTables);
            string Name(int at) { int j = at; string last = null; while (j < t.Count && (t[j].IsName || t[j].IsOp("."))) { if (t[j].IsName) last = t[j].Text; j++; if (last != null && j < t.Count && t[j].IsOp("(")) break; } return last; }
            int from = t.FindIndex(x => x.Is("FROM"));
            if (what == "ASSEMBLY")
            {
                string name = t[2].Text; byte[] bytes;
                var src = t[from + 1];
                if (src.Kind == K.Blob) bytes = Enumerable.Range(0, src.Text.Length / 2).Select(i => Convert.ToByte(src.Text.Substring(i * 2, 2), 16)).ToArray();
                else
                {
                    string path = src.Text.Replace('\\', '/');
                    if (!File.Exists(path)) path = new[] { dataDir, AppDomain.CurrentDomain.BaseDirectory }.Select(d => Path.Combine(d, Path.GetFileName(path))).FirstOrDefault(File.Exists);
                    if (path == null) throw new SqlErr(6501, "CREATE ASSEMBLY failed because it could not open the physical file '" + src.Text + "'.");
                    bytes = File.ReadAllBytes(path);
                }
                Rows("INSERT INTO main.__standin_assemblies(name, bytes) VALUES ($0, $1)", name, bytes);
                return true;
            }
            string fname = Name(2);
            int ext = t.FindIndex(x => x.Is("EXTERNAL"));
            string kind, asm = null, cls = null, method = null, prms = null, body = null;
            if (ext > 0)
            {
                var parts = t.Skip(ext + 2).Where(x => x.IsName).Select(x => x.Text).ToList();
                kind = what == "AGGREGATE" ? "agg" : "clr"; asm = parts[0]; cls = parts[1]; method = parts.Count > 2 ? parts[2] : null;
            }
            else
            {
                int open = t.FindIndex(x => x.IsOp("(")), ret0 = t.FindIndex(x => x.Is("RETURN"));
                int end = t.FindLastIndex(x => x.Is("END"));
                if (ret0 < 0 || end < ret0 || t.Skip(ret0 + 1).Take(end - ret0 - 1).Any(x => x.Is("DECLARE") || x.Is("SET") || x.Is("IF") || x.Is("RETURN")))
                    throw new SqlErr(50000, "CREATE FUNCTION: the SQL Server stand-in runs functions whose body is one RETURN expression.");
                prms = string.Join(",", TSql.SplitArgs(t, open + 1, TSql.Close(t, open)).Where(a => a.Count > 0 && a[0].Kind == K.Var).Select(a => a[0].Text.ToLowerInvariant()));
                var expr = new List<Tok> { new Tok(K.Word, "SELECT") }; expr.AddRange(t.GetRange(ret0 + 1, end - ret0 - 1));
                body = new Translator(this).Run(expr); kind = "sql";
            }
            Register(fname, kind, asm, cls, method, prms, body);
            int rt = t.FindIndex(x => x.Is("RETURNS"));
            string ret = rt < 0 ? null : t[rt + 1].Text.ToLowerInvariant() + (rt + 2 < t.Count && t[rt + 2].IsOp("(") ? string.Concat(t.Skip(rt + 2).Take(TSql.Close(t, rt + 2) - rt - 1).Select(x => x.Text)) : "");
            Rows("INSERT INTO main.__standin_functions(name, kind, asm, cls, method, params, body, ret) VALUES ($0, $1, $2, $3, $4, $5, $6, $7)", fname, kind, asm, cls, method, prms, body, ret);
            return true;
        }

        public string UserFunctionType(string name) => Rows("SELECT ret FROM main.__standin_functions WHERE name = $0", name).Select(r => r[0] as string).FirstOrDefault();

        void DropUserObject(List<Tok> t, string what)
        {
            Raw(UserTables);
            string name = t.Last(x => x.IsName).Text;
            if (what == "ASSEMBLY") Rows("DELETE FROM main.__standin_assemblies WHERE name = $0", name);
            else Rows("DELETE FROM main.__standin_functions WHERE name = $0", name);
        }
    }
}
