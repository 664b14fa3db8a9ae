// Stand-in for SQL Server: the TDS 7.4 protocol side (pre-login, login, SQL batches, RPC, transaction requests),
// enough of it for System.Data.SqlClient. Encryption is not offered; the client must not require it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Numerics;
using System.Text;

namespace WellaBex.SqlServerStandIn
{
    sealed class Tds
    {
        public const ushort DoneMore = 0x1, DoneError = 0x2, DoneCount = 0x10, DoneAttn = 0x20;
        static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        static readonly DateTime Base1900 = new DateTime(1900, 1, 1);
        readonly Stream net;
        readonly string dataDir;
        readonly int spid;
        Session session;
        MemoryStream buf = new MemoryStream();
        BinaryWriter w;
        long lastDone = -1; // position of the last DONE token's status, to clear DONE_MORE at the end
        readonly Dictionary<int, string> prepared = new Dictionary<int, string>();
        int handles;

        public Tds(Stream net, string dataDir, int spid) { this.net = net; this.dataDir = dataDir; this.spid = spid; w = new BinaryWriter(buf, Encoding.Unicode); }

        public void Serve()
        {
            try
            {
                while (true)
                {
                    var msg = Read(out byte type, out byte status);
                    if (msg == null) return;
                    if (session != null && (status & 0x18) != 0) session.Reset((status & 0x10) != 0);
                    try { Handle(type, msg); }
                    catch (SqlErr e) { Error(e.Number, e.Class, e.Message); Done(false, DoneError, 0, false); }
                    catch (Exception e) { Console.Error.WriteLine(e); Error(50000, 16, "Stand-in failure: " + e.Message); Done(false, DoneError, 0, false); }
                    Flush();
                    if (type == 0x10 && session == null) return;
                }
            }
            catch (IOException) { }
            finally { session?.Dispose(); net.Dispose(); }
        }

        byte[] Read(out byte type, out byte status)
        {
            var all = new MemoryStream(); type = 0; status = 0;
            var h = new byte[8];
            while (true)
            {
                if (!Fill(h)) return null;
                type = h[0]; status |= h[1];
                int len = (h[2] << 8) | h[3];
                var body = new byte[len - 8];
                if (!Fill(body)) return null;
                all.Write(body, 0, body.Length);
                if ((h[1] & 1) != 0) return all.ToArray();
            }
        }

        bool Fill(byte[] b)
        {
            int off = 0;
            while (off < b.Length) { int n = net.Read(b, off, b.Length - off); if (n <= 0) return false; off += n; }
            return true;
        }

        void Flush()
        {
            if (lastDone >= 0) { var a = buf.GetBuffer(); a[lastDone] = (byte)(a[lastDone] & ~DoneMore); }
            var data = buf.ToArray(); int off = 0; byte id = 1;
            do
            {
                int n = Math.Min(4096 - 8, data.Length - off);
                bool last = off + n >= data.Length;
                var p = new byte[n + 8];
                p[0] = 0x04; p[1] = (byte)(last ? 1 : 0); p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8); p[4] = (byte)(spid >> 8); p[5] = (byte)spid; p[6] = id++;
                Buffer.BlockCopy(data, off, p, 8, n);
                net.Write(p, 0, p.Length);
                off += n;
            } while (off < data.Length);
            net.Flush();
            buf.SetLength(0); lastDone = -1;
        }

        void Handle(byte type, byte[] m)
        {
            switch (type)
            {
                case 0x12: PreLogin(); return;
                case 0x10: Login(m); return;
                case 0x06: Done(false, DoneAttn, 0, false); return;
            }
            if (session == null) throw new SqlErr(18456, "Login failed: no login.", 14);
            int p = type == 0x07 ? 0 : BitConverter.ToInt32(m, 0); // ALL_HEADERS
            switch (type)
            {
                case 0x01: session.Run(Encoding.Unicode.GetString(m, p, m.Length - p), null, false); if (lastDone < 0) Done(false, 0, 0, false); return;
                case 0x03: Rpc(m, p); return;
                case 0x0E: Tm(m, p); return;
                case 0x07: BulkLoad(m); return;
            }
            throw new SqlErr(50000, "Unsupported TDS message type " + type + ".");
        }

        void PreLogin()
        {
            // VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS (off)
            var opts = new (byte token, byte[] data)[] { (0, new byte[] { 10, 50, 0x06, 0x40, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (3, new byte[4]), (4, new byte[] { 0 }) };
            int off = opts.Length * 5 + 1;
            foreach (var o in opts) { w.Write(o.token); WBE((ushort)off); WBE((ushort)o.data.Length); off += o.data.Length; }
            w.Write((byte)0xFF);
            foreach (var o in opts) w.Write(o.data);
        }

        void WBE(ushort v) { w.Write((byte)(v >> 8)); w.Write((byte)v); }

        static string LoginString(byte[] m, int at)
        {
            int off = BitConverter.ToUInt16(m, at), len = BitConverter.ToUInt16(m, at + 2);
            return Encoding.Unicode.GetString(m, off, len * 2);
        }

        void Login(byte[] m)
        {
            string user = LoginString(m, 40), db = LoginString(m, 68), attach = LoginString(m, 82);
            int sspiLen = BitConverter.ToUInt16(m, 80);
            Console.WriteLine("login spid={0} user={1} db={2}{3}", spid, user, db + attach, sspiLen > 0 ? " (integrated security)" : "");
            if (sspiLen > 0) throw new SqlErr(18452, "Login failed. The login is from an untrusted domain and cannot be used with Windows authentication (the stand-in takes SQL logins only).", 14);
            session = new Session(dataDir, db, spid, this, attach);
            EnvDatabase(session.Db, "master");
            Env(7, Collation, new byte[0]);
            Env(4, Encoding.Unicode.GetBytes("4096"), Encoding.Unicode.GetBytes("4096"), true);
            // LOGINACK: interface, TDS 7.4, program name, version 10.50.1600
            var name = Encoding.Unicode.GetBytes("Microsoft SQL Server");
            w.Write((byte)0xAD); w.Write((ushort)(1 + 4 + 1 + name.Length + 4));
            w.Write((byte)1); w.Write(new byte[] { 0x74, 0, 0, 4 }); w.Write((byte)(name.Length / 2)); w.Write(name); w.Write(new byte[] { 10, 50, 0x06, 0x40 });
            Done(false, 0, 0, false);
        }

        void Env(byte type, byte[] nv, byte[] ov, bool chars = false)
        {
            w.Write((byte)0xE3); w.Write((ushort)(1 + 1 + nv.Length + 1 + ov.Length)); w.Write(type);
            w.Write((byte)(chars ? nv.Length / 2 : nv.Length)); w.Write(nv); w.Write((byte)(chars ? ov.Length / 2 : ov.Length)); w.Write(ov);
        }

        public void EnvDatabase(string nv, string ov) => Env(1, Encoding.Unicode.GetBytes(nv), Encoding.Unicode.GetBytes(ov ?? ""), true);

        public void EnvTran(byte type, long id) { var d = BitConverter.GetBytes(id); if (type == 8) Env(8, d, new byte[0]); else Env(type, new byte[0], d); }

        public void Error(int number, byte cls, string msg)
        {
            Console.WriteLine("error {0}: {1}", number, msg);
            var text = Encoding.Unicode.GetBytes(msg); var server = Encoding.Unicode.GetBytes("WELLABEX");
            w.Write((byte)0xAA); w.Write((ushort)(4 + 1 + 1 + 2 + text.Length + 1 + server.Length + 1 + 4));
            w.Write(number); w.Write((byte)1); w.Write(cls); w.Write((ushort)(text.Length / 2)); w.Write(text); w.Write((byte)(server.Length / 2)); w.Write(server); w.Write((byte)0); w.Write(1);
        }

        public void Done(bool inProc, ushort status, long count, bool select)
        {
            w.Write((byte)(inProc ? 0xFF : 0xFD)); lastDone = buf.Position;
            w.Write((ushort)(status | DoneMore)); w.Write((ushort)(select ? 0xC1 : 0)); w.Write(count);
        }

        // ---- results ----
        public void Rows(Rowset r)
        {
            w.Write((byte)0x81); w.Write((ushort)r.Cols.Count);
            foreach (var c in r.Cols)
            {
                w.Write(0); w.Write((ushort)1); // user type, nullable
                TypeInfo(c);
                var n = Encoding.Unicode.GetBytes(c.Name); w.Write((byte)(n.Length / 2)); w.Write(n);
            }
            foreach (var row in r.Rows)
            {
                w.Write((byte)0xD1);
                for (int i = 0; i < row.Length; i++) Value(r.Cols[i], row[i]);
            }
        }

        void TypeInfo(Col c)
        {
            switch (c.Type)
            {
                case "int": w.Write((byte)0x26); w.Write((byte)4); break;
                case "bigint": w.Write((byte)0x26); w.Write((byte)8); break;
                case "smallint": w.Write((byte)0x26); w.Write((byte)2); break;
                case "tinyint": w.Write((byte)0x26); w.Write((byte)1); break;
                case "bit": w.Write((byte)0x68); w.Write((byte)1); break;
                case "float": w.Write((byte)0x6D); w.Write((byte)8); break;
                case "real": w.Write((byte)0x6D); w.Write((byte)4); break;
                case "money": w.Write((byte)0x6E); w.Write((byte)8); break;
                case "decimal": w.Write((byte)0x6A); w.Write((byte)17); w.Write(c.Prec); w.Write(c.Scale); break;
                case "datetime": w.Write((byte)0x6F); w.Write((byte)8); break;
                case "datetime2": w.Write((byte)0x2A); w.Write((byte)7); break;
                case "date": w.Write((byte)0x28); break;
                case "uniqueidentifier": w.Write((byte)0x24); w.Write((byte)16); break;
                case "varbinary": w.Write((byte)0xA5); w.Write((ushort)0xFFFF); break;
                default: w.Write((byte)0xE7); w.Write((ushort)0xFFFF); w.Write(Collation); break;
            }
        }

        void Value(Col c, object v)
        {
            if (v == null)
            {
                if (c.Type == "varbinary" || c.Type == "nvarchar") w.Write(ulong.MaxValue); else w.Write((byte)0);
                return;
            }
            switch (c.Type)
            {
                case "int": w.Write((byte)4); w.Write((int)v); break;
                case "bigint": w.Write((byte)8); w.Write((long)v); break;
                case "smallint": w.Write((byte)2); w.Write((short)v); break;
                case "tinyint": w.Write((byte)1); w.Write((byte)v); break;
                case "bit": w.Write((byte)1); w.Write((byte)((bool)v ? 1 : 0)); break;
                case "float": w.Write((byte)8); w.Write((double)v); break;
                case "real": w.Write((byte)4); w.Write((float)v); break;
                case "money": { long x = (long)decimal.Round((decimal)v * 10000m); w.Write((byte)8); w.Write((int)(x >> 32)); w.Write((uint)x); break; }
                case "decimal":
                    {
                        decimal d = (decimal)v;
                        var mant = BigInteger.Abs(new BigInteger(decimal.Truncate(d * Pow10(c.Scale))));
                        var bytes = mant.ToByteArray(); var b16 = new byte[16]; Array.Copy(bytes, b16, Math.Min(16, bytes.Length));
                        w.Write((byte)17); w.Write((byte)(d < 0 ? 0 : 1)); w.Write(b16); break;
                    }
                case "datetime":
                    {
                        var d = (DateTime)v; if (d < new DateTime(1753, 1, 1)) d = new DateTime(1753, 1, 1);
                        w.Write((byte)8); w.Write((d.Date - Base1900).Days); w.Write((uint)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)); break;
                    }
                case "datetime2":
                    {
                        var d = (DateTime)v; w.Write((byte)8);
                        long t = d.TimeOfDay.Ticks; for (int i = 0; i < 5; i++) w.Write((byte)(t >> (8 * i)));
                        Date3(d); break;
                    }
                case "date": w.Write((byte)3); Date3((DateTime)v); break;
                case "uniqueidentifier": w.Write((byte)16); w.Write(((Guid)v).ToByteArray()); break;
                case "varbinary": Plp((byte[])v); break;
                default: Plp(Encoding.Unicode.GetBytes((string)v)); break;
            }
        }

        static decimal Pow10(int n) { decimal r = 1; while (n-- > 0) r *= 10; return r; }
        void Date3(DateTime d) { int days = (int)(d.Date.Ticks / TimeSpan.TicksPerDay); w.Write((byte)days); w.Write((byte)(days >> 8)); w.Write((byte)(days >> 16)); }

        void Plp(byte[] b)
        {
            w.Write((ulong)b.Length);
            if (b.Length > 0) { w.Write(b.Length); w.Write(b); }
            w.Write(0);
        }

        // ---- RPC ----
        sealed class Reader
        {
            public byte[] M; public int P;
            public byte U8() => M[P++];
            public ushort U16() { var v = BitConverter.ToUInt16(M, P); P += 2; return v; }
            public int I32() { var v = BitConverter.ToInt32(M, P); P += 4; return v; }
            public byte[] Bytes(int n) { var b = new byte[n]; Buffer.BlockCopy(M, P, b, 0, n); P += n; return b; }
            public string BVarChar() { int n = U8(); return Encoding.Unicode.GetString(Bytes(n * 2)); }
        }

        void Rpc(byte[] m, int p)
        {
            var r = new Reader { M = m, P = p };
            while (r.P < m.Length)
            {
                string proc; int nameLen = r.U16();
                if (nameLen == 0xFFFF) proc = "#" + r.U16(); else proc = Encoding.Unicode.GetString(r.Bytes(nameLen * 2));
                r.U16(); // option flags
                var ps = new List<(string name, object value, bool output, TypeDesc type)>();
                while (r.P < m.Length && r.M[r.P] != 0x80 && r.M[r.P] != 0xFF && r.M[r.P] != 0xFE)
                {
                    string name = r.BVarChar(); byte status = r.U8(); var type = TypeOf(r);
                    ps.Add((name.ToLowerInvariant(), Value(r, type), (status & 1) != 0, type));
                }
                if (r.P < m.Length) r.P++; // batch separator
                CallProc(proc.ToLowerInvariant(), ps);
            }
        }

        void CallProc(string proc, List<(string name, object value, bool output, TypeDesc type)> ps)
        {
            var named = new Dictionary<string, object>();
            string sql; int first;
            switch (proc)
            {
                case "#10": case "sp_executesql": sql = (string)ps[0].value; first = 2; break;
                case "#13": case "sp_prepexec": // handle OUT, params, stmt, values
                    {
                        sql = (string)ps[2].value; first = 3;
                        int h = ++handles; prepared[h] = sql;
                        for (int i = first; i < ps.Count; i++) named[ps[i].name] = ps[i].value;
                        session.Run(sql, named, true);
                        RetStatus(); ReturnValue(0, ps[0].name, IntType, h);
                        for (int i = first; i < ps.Count; i++) if (ps[i].output) ReturnValue(i, ps[i].name, ps[i].type, named[ps[i].name]);
                        DoneProc(); return;
                    }
                case "#11": case "sp_prepare":
                    { int h = ++handles; prepared[h] = (string)ps[2].value; Done(true, 0, 0, false); RetStatus(); ReturnValue(0, ps[0].name, IntType, h); DoneProc(); return; }
                case "#12": case "sp_execute": sql = prepared[Convert.ToInt32(ps[0].value)]; first = 1; break;
                case "#15": case "sp_unprepare": prepared.Remove(Convert.ToInt32(ps[0].value)); RetStatus(); DoneProc(); return;
                case "sp_reset_connection": session.Reset(false); RetStatus(); DoneProc(); return;
                default:
                    // any other procedure: EXEC name @p = ..., run as T-SQL so unknown ones raise error 2812
                    sql = "EXEC " + proc; first = 0; break;
            }
            for (int i = first; i < ps.Count; i++) named[ps[i].name] = ps[i].value;
            session.Run(sql, named, true);
            RetStatus();
            for (int i = first; i < ps.Count; i++) if (ps[i].output) ReturnValue(i, ps[i].name, ps[i].type, named[ps[i].name]);
            DoneProc();
        }

        void RetStatus() { w.Write((byte)0x79); w.Write(0); }
        void DoneProc() { w.Write((byte)0xFE); lastDone = buf.Position; w.Write(DoneMore); w.Write((ushort)0xE0); w.Write(0L); }

        static readonly TypeDesc IntType = new TypeDesc { T = 0x26, Max = 4 };

        // RETURNVALUE: an OUTPUT parameter's value, sent in the type the client declared it with
        void ReturnValue(int ordinal, string name, TypeDesc d, object v)
        {
            var c = new Col { Name = name };
            switch (d.T)
            {
                case 0x26: c.Type = d.Max == 8 ? "bigint" : d.Max == 2 ? "smallint" : d.Max == 1 ? "tinyint" : "int"; break;
                case 0x68: c.Type = "bit"; break;
                case 0x6D: c.Type = d.Max == 4 ? "real" : "float"; break;
                case 0x6E: c.Type = "money"; break;
                case 0x6F: c.Type = "datetime"; break;
                case 0x24: c.Type = "uniqueidentifier"; break;
                case 0x6A: case 0x6C: c.Type = "decimal"; c.Scale = d.Scale; break;
                case 0x28: c.Type = "date"; break;
                case 0x29: case 0x2A: case 0x2B: c.Type = "datetime2"; break;
                case 0xA5: case 0xAD: case 0x22: c.Type = "varbinary"; break;
                default: c.Type = "nvarchar"; break;
            }
            var n = Encoding.Unicode.GetBytes(name);
            w.Write((byte)0xAC); w.Write((ushort)ordinal); w.Write((byte)(n.Length / 2)); w.Write(n);
            w.Write((byte)1); w.Write(0); w.Write((ushort)1);
            TypeInfo(c);
            Value(c, v == null ? null : Types.To(c.Type, Session.ToSqlite(v), c));
        }

        // TYPE_INFO of a parameter or bulk-load column: type byte, max length, scale
        struct TypeDesc { public byte T; public int Max; public byte Scale; }

        static TypeDesc TypeOf(Reader r)
        {
            var d = new TypeDesc { T = r.U8() };
            switch (d.T)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24: d.Max = r.U8(); break;
                case 0x6A: case 0x6C: d.Max = r.U8(); r.U8(); d.Scale = r.U8(); break;
                case 0x28: break;
                case 0x29: case 0x2A: case 0x2B: d.Scale = r.U8(); break;
                case 0xE7: case 0xA7: case 0xEF: case 0xAF: d.Max = r.U16(); r.Bytes(5); break;
                case 0xA5: case 0xAD: d.Max = r.U16(); break;
                case 0x63: case 0x23: d.Max = r.I32(); r.Bytes(5); break;
                case 0x22: d.Max = r.I32(); break;
                case 0xF1: if (r.U8() != 0) throw new SqlErr(50000, "Typed XML parameters are not supported by the stand-in."); d.Max = 0xFFFF; break;
                default: throw new SqlErr(50000, "Parameter type 0x" + d.T.ToString("X2") + " is not supported by the stand-in.");
            }
            return d;
        }

        static object Value(Reader r, TypeDesc d)
        {
            byte t = d.T;
            switch (t)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                    {
                        int len = r.U8(); if (len == 0) return null;
                        var b = r.Bytes(len);
                        switch (t)
                        {
                            case 0x26: return len == 1 ? (object)(long)b[0] : len == 2 ? BitConverter.ToInt16(b, 0) : len == 4 ? BitConverter.ToInt32(b, 0) : (object)BitConverter.ToInt64(b, 0);
                            case 0x68: return b[0] != 0;
                            case 0x6D: return len == 4 ? BitConverter.ToSingle(b, 0) : BitConverter.ToDouble(b, 0);
                            case 0x6E: return len == 4 ? BitConverter.ToInt32(b, 0) / 10000m : (((long)BitConverter.ToInt32(b, 0) << 32) | BitConverter.ToUInt32(b, 4)) / 10000m;
                            case 0x6F: return len == 4 ? Base1900.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2)) : Base1900.AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3));
                            default: return new Guid(b);
                        }
                    }
                case 0x6A: case 0x6C:
                    {
                        int len = r.U8(); if (len == 0) return null;
                        byte sign = r.U8(); var mag = r.Bytes(len - 1);
                        var bi = new BigInteger(mag.Concat(new byte[] { 0 }).ToArray());
                        decimal v = (decimal)bi / Pow10(d.Scale);
                        return sign == 0 ? -v : v;
                    }
                case 0x28: { int len = r.U8(); if (len == 0) return null; var b = r.Bytes(3); return new DateTime((b[0] | b[1] << 8 | b[2] << 16) * TimeSpan.TicksPerDay); }
                case 0x29: case 0x2A: case 0x2B:
                    {
                        int len = r.U8(); if (len == 0) return null;
                        var b = r.Bytes(len); int tl = d.Scale <= 2 ? 3 : d.Scale <= 4 ? 4 : 5;
                        long time = 0; for (int i = 0; i < tl; i++) time |= (long)b[i] << (8 * i);
                        for (int i = d.Scale; i < 7; i++) time *= 10;
                        if (t == 0x29) return new TimeSpan(time);
                        int days = b[tl] | b[tl + 1] << 8 | b[tl + 2] << 16;
                        return new DateTime(days * TimeSpan.TicksPerDay + time);
                    }
                case 0xE7: case 0xA7: case 0xEF: case 0xAF: case 0xA5: case 0xAD: case 0xF1:
                    {
                        bool chars = t != 0xA5 && t != 0xAD;
                        byte[] b;
                        if (d.Max == 0xFFFF) b = ReadPlp(r);
                        else { int len = r.U16(); b = len == 0xFFFF ? null : r.Bytes(len); }
                        if (b == null) return null;
                        return !chars ? b : (t == 0xA7 || t == 0xAF) ? (object)Encoding.GetEncoding(1252).GetString(b) : Encoding.Unicode.GetString(b);
                    }
                default: // 0x63 ntext, 0x23 text, 0x22 image
                    {
                        int len = r.I32(); if (len < 0) return null;
                        var b = r.Bytes(len);
                        return t == 0x63 ? Encoding.Unicode.GetString(b) : t == 0x23 ? Encoding.GetEncoding(1252).GetString(b) : (object)b;
                    }
            }
        }

        // ---- bulk load (SqlBulkCopy): COLMETADATA and ROW tokens after an INSERT BULK statement ----
        void BulkLoad(byte[] m)
        {
            var r = new Reader { M = m, P = 0 };
            if (r.U8() != 0x81) throw new SqlErr(4864, "Bulk load data was expected.");
            int n = r.U16(); var types = new TypeDesc[n];
            for (int i = 0; i < n; i++) { r.I32(); r.U16(); types[i] = TypeOf(r); r.BVarChar(); }
            var rows = new List<object[]>();
            while (r.P < m.Length && r.M[r.P] == 0xD1)
            {
                r.P++; var row = new object[n];
                for (int i = 0; i < n; i++) row[i] = Value(r, types[i]);
                rows.Add(row);
            }
            int count = session.BulkInsert(rows);
            Done(false, DoneCount, count, false);
        }

        static byte[] ReadPlp(Reader r)
        {
            ulong total = BitConverter.ToUInt64(r.M, r.P); r.P += 8;
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            while (true) { int n = r.I32(); if (n == 0) break; ms.Write(r.M, r.P, n); r.P += n; }
            return ms.ToArray();
        }

        // ---- transaction manager requests ----
        void Tm(byte[] m, int p)
        {
            var r = new Reader { M = m, P = p };
            int req = r.U16();
            switch (req)
            {
                case 5: r.U8(); session.BeginTran(); break;                       // begin (isolation level ignored: SQLite is serializable)
                case 7: r.BVarChar(); bool again = r.P < m.Length && (r.U8() & 1) != 0; session.CommitTran(); if (again) session.BeginTran(); break;
                case 8:
                    {
                        string name = r.BVarChar(); bool again2 = r.P < m.Length && (r.U8() & 1) != 0;
                        session.RollbackTran(name.Length > 0 ? name : null); if (again2) session.BeginTran(); break;
                    }
                case 9: session.SaveTran(r.BVarChar()); break;
                default: throw new SqlErr(50000, "Distributed transactions are not supported by the stand-in.");
            }
            Done(false, 0, 0, false);
        }
    }
}
