// Stand-in for the WellaBex server's REST API (BaseUri + "api/" + controller, headers ApiKey and Database), as the
// ApiSyncClient (parts 012, 013: the Outlook add-in's "Save to WellaBex", file-on-send and Outlook sync) calls it: the
// record controllers over the server database's tables (GET with $filter/$orderby/$top/$skip, GET /{id}, POST,
// PUT /{id}), activities/CreateEmail, activities/activitytypes, objectattachments/upload and myprofile. Every API
// key stands for the server database's administrator; records written here carry the server time as their
// LastEditDate, so the program's next synchronization brings them.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Web.Script.Serialization;

namespace WellaBex.ServerStandIn
{
    static class RestApi
    {
        /// <summary>Controller -> table and key column.</summary>
        static readonly Dictionary<string, string[]> Controllers = new Dictionary<string, string[]>(StringComparer.OrdinalIgnoreCase)
        {
            { "contacts", new[] { "Contacts", "ContactId" } },
            { "accounts", new[] { "Accounts", "AccountId" } },
            { "leads", new[] { "Leads", "LeadID" } },
            { "activities", new[] { "Activities", "ActivityId" } },
            { "synccontacts", new[] { "Contacts", "ContactId" } },
            { "synctasks", new[] { "Tasks", "TaskId" } },
            { "activities/activitytypes", new[] { "ActivityTypes", "ActivityTypeId" } },
            { "users", new[] { "Users", "UserId" } },
            { "UserDefinedFields", new[] { "UserDefinedFields", "UserDefinedFieldId" } },
        };

        static readonly JavaScriptSerializer Json = new JavaScriptSerializer { MaxJsonLength = int.MaxValue };

        public static void Start()
        {
            lock (HttpFront.Handlers) HttpFront.Handlers.Insert(0, Handle);
        }

        static bool Handle(HttpListenerContext ctx)
        {
            string path = ctx.Request.Url.AbsolutePath;
            int at = path.IndexOf("/api/", StringComparison.OrdinalIgnoreCase);
            if (at < 0) return false;
            string route = path.Substring(at + 5).Trim('/');
            string key = ctx.Request.Headers["ApiKey"], database = ctx.Request.Headers["Database"];
            if (string.IsNullOrEmpty(key) || string.IsNullOrEmpty(database))
            {
                Answer(ctx, 401, "An API key and a database are needed.");
                return true;
            }
            ServerDb db;
            try { db = ServerDatabases.Get(database); }
            catch (ArgumentException ex) { Answer(ctx, 404, ex.Message); return true; }
            Console.WriteLine("REST {0} {1}", ctx.Request.HttpMethod, ctx.Request.Url.PathAndQuery);
            lock (db.Lock)
                using (var cn = new SqlConnection(db.ConnectionString))
                {
                    cn.Open();
                    Guid user = AdminOf(cn);
                    if (route.Equals("myprofile", StringComparison.OrdinalIgnoreCase))
                    {
                        AnswerJson(ctx, Select(cn, "Users", "UserId", user).FirstOrDefault());
                        return true;
                    }
                    if (route.Equals("objectattachments/upload", StringComparison.OrdinalIgnoreCase) && ctx.Request.HttpMethod == "POST")
                    {
                        AnswerJson(ctx, Upload(ctx, cn, user));
                        return true;
                    }
                    string[] table;
                    Guid id = Guid.Empty;
                    string action = null;
                    if (!Controllers.TryGetValue(route, out table))
                    {
                        int slash = route.LastIndexOf('/');
                        if (slash < 0 || !Controllers.TryGetValue(route.Substring(0, slash), out table))
                        {
                            Answer(ctx, 404, "No controller " + route);
                            return true;
                        }
                        if (!Guid.TryParse(route.Substring(slash + 1), out id)) action = route.Substring(slash + 1);
                    }
                    switch (ctx.Request.HttpMethod)
                    {
                        case "GET":
                            if (id != Guid.Empty)
                            {
                                var one = Select(cn, table[0], table[1], id).FirstOrDefault();
                                if (one == null) Answer(ctx, 404, "Not found"); else AnswerJson(ctx, Expand(cn, table[0], one));
                            }
                            else
                                AnswerJson(ctx, Query(cn, table[0], ctx.Request.QueryString));
                            return true;
                        case "POST":
                            // POST to the controller, or to its action (activities/CreateEmail), makes the record; a mail
                            // is filed as the program files one (Activity.NewActivityFromEmail): started at its date, completed.
                            var body = Body(ctx);
                            if ("CreateEmail".Equals(action, StringComparison.OrdinalIgnoreCase)) { object date; body.TryGetValue("CompletedDate", out date); body["StartDate"] = date; body["Status"] = "Completed"; }
                            AnswerJson(ctx, Write(cn, table[0], table[1], body, Guid.Empty, user));
                            return true;
                        case "PUT":
                            AnswerJson(ctx, Write(cn, table[0], table[1], Body(ctx), id, user));
                            return true;
                    }
                    Answer(ctx, 405, "Method not allowed");
                    return true;
                }
        }

        static Guid AdminOf(SqlConnection cn)
        {
            using (var cmd = cn.CreateCommand())
            {
                cmd.CommandText = "SELECT TOP 1 [UserId] FROM [Users] WHERE [IsAdmin] = 1 ORDER BY [CreationDate]";
                object v = cmd.ExecuteScalar();
                return v is Guid ? (Guid)v : Guid.Empty;
            }
        }

        static Dictionary<string, object> Body(HttpListenerContext ctx)
        {
            using (var r = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
                return Json.DeserializeObject(r.ReadToEnd()) as Dictionary<string, object> ?? new Dictionary<string, object>();
        }

        static List<Dictionary<string, object>> Select(SqlConnection cn, string table, string keyColumn, Guid? id)
        {
            var rows = new List<Dictionary<string, object>>();
            using (var cmd = cn.CreateCommand())
            {
                cmd.CommandText = "SELECT * FROM [" + table + "]" + (id.HasValue ? " WHERE [" + keyColumn + "] = @id" : "");
                if (id.HasValue) cmd.Parameters.AddWithValue("@id", id.Value);
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                    {
                        var row = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                        for (int i = 0; i < r.FieldCount; i++) row[r.GetName(i)] = r.IsDBNull(i) ? null : r.GetValue(i);
                        rows.Add(row);
                    }
            }
            return rows;
        }

        /// <summary>A contact carries its account (Account/Name in filters, ApiContact.Account).</summary>
        static Dictionary<string, object> Expand(SqlConnection cn, string table, Dictionary<string, object> row)
        {
            object accountId;
            if (table == "Contacts" && row.TryGetValue("AccountId", out accountId) && accountId is Guid)
                row["Account"] = Select(cn, "Accounts", "AccountId", (Guid)accountId).FirstOrDefault();
            return row;
        }

        static object Resolve(IDictionary<string, object> row, string path)
        {
            object value = row;
            foreach (var part in path.Split('/'))
            {
                var d = value as IDictionary<string, object>;
                if (d == null || !d.TryGetValue(part, out value)) return null;
            }
            return value;
        }

        static IEnumerable<Dictionary<string, object>> Query(SqlConnection cn, string table, System.Collections.Specialized.NameValueCollection q)
        {
            IEnumerable<Dictionary<string, object>> rows = Select(cn, table, null, null).Select(r => Expand(cn, table, r))
                .Where(r => ODataFilter.Matches(q["$filter"], r, Resolve)).ToList();
            if (!string.IsNullOrEmpty(q["$orderby"]))
            {
                IOrderedEnumerable<Dictionary<string, object>> ordered = null;
                foreach (var field in q["$orderby"].Split(','))
                {
                    string f = field.Trim().Split(' ')[0];
                    bool desc = field.Trim().EndsWith(" desc", StringComparison.OrdinalIgnoreCase);
                    Func<Dictionary<string, object>, object> k = r => Resolve(r, f);
                    ordered = ordered == null ? (desc ? rows.OrderByDescending(k) : rows.OrderBy(k)) : (desc ? ordered.ThenByDescending(k) : ordered.ThenBy(k));
                }
                rows = ordered;
            }
            int skip, top;
            if (int.TryParse(q["$skip"], out skip)) rows = rows.Skip(skip);
            if (int.TryParse(q["$top"], out top)) rows = rows.Take(top);
            return rows.ToList();
        }

        /// <summary>Inserts (id empty: the body's key, else a new one) or updates the record with the body's values of the
        /// table's columns, and answers the stored record.</summary>
        static Dictionary<string, object> Write(SqlConnection cn, string table, string keyColumn, Dictionary<string, object> body, Guid id, Guid user)
        {
            var types = ColumnTypes(cn, table);
            var values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            foreach (var kv in body)
                if (types.ContainsKey(kv.Key) && !(kv.Value is Dictionary<string, object>) && !(kv.Value is object[]))
                    values[kv.Key] = ToColumn(kv.Value, types[kv.Key]);
            bool insert = id == Guid.Empty;
            if (insert)
            {
                object given;
                id = values.TryGetValue(keyColumn, out given) && given is Guid && (Guid)given != Guid.Empty ? (Guid)given : Guid.NewGuid();
                insert = Select(cn, table, keyColumn, id).Count == 0;
            }
            values[keyColumn] = id;
            foreach (var owner in new[] { "Owner", "OwnerID", "OwnerId", "CreatedByUserID" })
                if (types.ContainsKey(owner) && (!values.ContainsKey(owner) || values[owner] == null || Guid.Empty.Equals(values[owner]))) values[owner] = user;
            values.Remove("LastEditDate");
            values.Remove("CreationDate");
            using (var cmd = cn.CreateCommand())
            {
                var names = values.Keys.ToList();
                for (int i = 0; i < names.Count; i++) cmd.Parameters.AddWithValue("@p" + i, values[names[i]] ?? DBNull.Value);
                if (insert)
                {
                    var cols = names.Select(n => "[" + n + "]").ToList();
                    var pars = names.Select((n, i) => "@p" + i).ToList();
                    foreach (var stamp in new[] { "LastEditDate", "CreationDate" })
                        if (types.ContainsKey(stamp)) { cols.Add("[" + stamp + "]"); pars.Add("GETUTCDATE()"); }
                    cmd.CommandText = "INSERT INTO [" + table + "] (" + string.Join(",", cols) + ") VALUES (" + string.Join(",", pars) + ")";
                }
                else
                {
                    var sets = names.Select((n, i) => "[" + n + "] = @p" + i).ToList();
                    if (types.ContainsKey("LastEditDate")) sets.Add("[LastEditDate] = GETUTCDATE()");
                    cmd.Parameters.AddWithValue("@id", id);
                    cmd.CommandText = "UPDATE [" + table + "] SET " + string.Join(",", sets) + " WHERE [" + keyColumn + "] = @id";
                }
                cmd.ExecuteNonQuery();
            }
            return Select(cn, table, keyColumn, id).FirstOrDefault();
        }

        static Dictionary<string, Type> ColumnTypes(SqlConnection cn, string table)
        {
            var types = new Dictionary<string, Type>(StringComparer.OrdinalIgnoreCase);
            using (var cmd = cn.CreateCommand())
            {
                cmd.CommandText = "SELECT * FROM [" + table + "] WHERE 1 = 0";
                using (var r = cmd.ExecuteReader())
                    for (int i = 0; i < r.FieldCount; i++) types[r.GetName(i)] = r.GetFieldType(i);
            }
            return types;
        }

        static object ToColumn(object value, Type type)
        {
            if (value == null) return null;
            if (type == typeof(Guid)) { Guid g; return Guid.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture), out g) ? (object)g : null; }
            if (type == typeof(DateTime))
            {
                if (value is DateTime) return value;
                DateTime d;
                return DateTime.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture), CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal | DateTimeStyles.AssumeUniversal, out d) ? (object)d : null;
            }
            if (type == typeof(bool)) return Convert.ToBoolean(value, CultureInfo.InvariantCulture);
            if (type == typeof(string)) return Convert.ToString(value, CultureInfo.InvariantCulture);
            try { return Convert.ChangeType(value, type, CultureInfo.InvariantCulture); }
            catch (Exception) { return value; }
        }

        /// <summary>A file of a record (multipart form: sourceObjectTypeId, sourceObjectId, fileLen and the file), kept
        /// in the data folder as the attachment's id, listed in ObjectAttachments.</summary>
        static Dictionary<string, object> Upload(HttpListenerContext ctx, SqlConnection cn, Guid user)
        {
            byte[] body;
            using (var ms = new MemoryStream()) { ctx.Request.InputStream.CopyTo(ms); body = ms.ToArray(); }
            string boundary = "--" + Regex.Match(ctx.Request.ContentType ?? "", "boundary=\"?([^\";]+)").Groups[1].Value;
            var latin = Encoding.GetEncoding(28591);
            string text = latin.GetString(body);
            var fields = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            string fileName = null;
            byte[] content = null;
            foreach (var part in text.Split(new[] { boundary }, StringSplitOptions.None))
            {
                int headEnd = part.IndexOf("\r\n\r\n", StringComparison.Ordinal);
                if (headEnd < 0) continue;
                string head = part.Substring(0, headEnd), data = part.Substring(headEnd + 4);
                if (data.EndsWith("\r\n", StringComparison.Ordinal)) data = data.Substring(0, data.Length - 2);
                string name = Regex.Match(head, "name=\"?([^\";\r\n]+)").Groups[1].Value;
                var file = Regex.Match(head, "filename=\"?([^\";\r\n]+)");
                if (file.Success) { fileName = file.Groups[1].Value; content = latin.GetBytes(data); }
                else fields[name] = data.Trim();
            }
            if (content == null) return null;
            Guid attachmentId = Guid.NewGuid();
            string folder = Path.Combine(Options.Current.DataDir, "objectattachments");
            Directory.CreateDirectory(folder);
            File.WriteAllBytes(Path.Combine(folder, attachmentId.ToString("N")), content);
            string typeId, sourceId;
            fields.TryGetValue("sourceObjectTypeId", out typeId);
            fields.TryGetValue("sourceObjectId", out sourceId);
            return Write(cn, "ObjectAttachments", "AttachmentID", new Dictionary<string, object>
            {
                { "AttachmentID", attachmentId }, { "SourceObjectID", sourceId }, { "SourceObjectTypeID", typeId },
                { "FileName", fileName }, { "Title", fileName }, { "FileLen", content.Length }, { "FileUploaded", true },
            }, Guid.Empty, user);
        }

        static void AnswerJson(HttpListenerContext ctx, object value)
        {
            if (value == null) { Answer(ctx, 404, "Not found"); return; }
            var bytes = Encoding.UTF8.GetBytes(Json.Serialize(value));
            ctx.Response.StatusCode = 200;
            ctx.Response.ContentType = "application/json; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
        }

        static void Answer(HttpListenerContext ctx, int status, string message)
        {
            Console.WriteLine("REST {0} {1}: {2} {3}", ctx.Request.HttpMethod, ctx.Request.Url.PathAndQuery, status, message);
            var bytes = Encoding.UTF8.GetBytes(message);
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "text/plain; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
        }
    }
}
