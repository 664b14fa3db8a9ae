// Stand-in for the WellaBex server's log-on: the user name and password headers the client sends (SyncTypes.vb,
// namespace http://www.crm-host.example/headers), the user name string "db_user_version_localId_;Key=Value;..."
// parsed, and user and password checked against the server database's Users table (a user no longer active refused).
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Globalization;
using System.ServiceModel;
using WellaBex.Wcf.ServiceContracts;

namespace WellaBex.ServerStandIn
{
    sealed class Caller
    {
        const string HeaderNs = "http://www.crm-host.example/headers";

        public string Database, UserName, Password;
        public int ClientVersion;
        public Guid LocalId, UserId;
        public Dictionary<string, string> Values = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        /// <summary>The server's version: the revision of its databases (the program's scripts, the current database
        /// version), with audit and chunked uploads.</summary>
        public static VersionInfo ServerVersion
        {
            get
            {
                return new VersionInfo
                {
                    Revision = WellaBex.BusinessLayer.ConnectionManager.CurrentDatabaseVersion,
                    MainVersion = 1,
                    MinorVersion = 0,
                    BuildNumber = 1,
                    OptionParameters = new[]
                    {
                        new KeyValuePair<int, int>((int)VersionOption.AuditSupported, 1),
                        new KeyValuePair<int, int>((int)VersionOption.UploadChunks, 1),
                    }
                };
            }
        }

        /// <summary>"db_user_version_localId_;K=V;..." read from the right, so a database name may hold '_'.</summary>
        public static Caller Parse(string userName, string password)
        {
            if (string.IsNullOrEmpty(userName)) return null;
            var c = new Caller { Password = password ?? "" };
            var parts = userName.Split(';');
            for (int i = 1; i < parts.Length; i++)
            {
                int eq = parts[i].IndexOf('=');
                if (eq > 0) c.Values[parts[i].Substring(0, eq)] = parts[i].Substring(eq + 1);
            }
            var head = parts[0].TrimEnd('_');
            int p3 = head.LastIndexOf('_');
            if (p3 <= 0) return null;
            Guid.TryParse(head.Substring(p3 + 1), out c.LocalId);
            head = head.Substring(0, p3);
            int p2 = head.LastIndexOf('_');
            if (p2 <= 0) return null;
            int.TryParse(head.Substring(p2 + 1), NumberStyles.Integer, CultureInfo.InvariantCulture, out c.ClientVersion);
            head = head.Substring(0, p2);
            int p1 = head.LastIndexOf('_');
            if (p1 <= 0) return null;
            c.UserName = head.Substring(p1 + 1);
            c.Database = head.Substring(0, p1);
            return c;
        }

        /// <summary>The caller of the current operation from its headers, checked; the login result says why not.</summary>
        public static Caller FromHeaders(out LoginResult result)
        {
            result = new LoginResult { Version = ServerVersion };
            var headers = OperationContext.Current.IncomingMessageHeaders;
            int iu = headers.FindHeader("userName", HeaderNs), ip = headers.FindHeader("password", HeaderNs);
            var c = iu < 0 ? null : Parse(headers.GetHeader<string>(iu), ip < 0 ? "" : headers.GetHeader<string>(ip));
            if (c == null)
            {
                result.ErrorCode = "FailedAuthentication";
                result.ErrorDescription = "No user name was sent.";
                return null;
            }
            if (!string.Equals(c.Database, Options.Current.Database, StringComparison.OrdinalIgnoreCase))
            {
                result.ErrorCode = "UNKNOWNDATABASE";
                result.ErrorDescription = string.Format("The server database '{0}' does not exist.", c.Database);
                return null;
            }
            var db = ServerDatabases.Get(c.Database);
            using (var cn = new SqlConnection(db.ConnectionString))
            using (var cmd = cn.CreateCommand())
            {
                cn.Open();
                cmd.CommandText = "SELECT [UserId], [Password], [IsInactive], [Profile] FROM [Users] WHERE [UserName] = @UserName";
                cmd.Parameters.AddWithValue("@UserName", c.UserName);
                using (var r = cmd.ExecuteReader())
                {
                    bool ok = false;
                    while (r.Read() && !ok)
                    {
                        string stored = r.IsDBNull(1) ? "" : r.GetString(1);
                        // a user no longer active (inactive, or of the Terminated profile: CUser.DetermineIsActive) is refused
                        var user = new WellaBex.CommonData.CUser { IsInactive = !r.IsDBNull(2) && Convert.ToBoolean(r.GetValue(2), CultureInfo.InvariantCulture), Profile = r.IsDBNull(3) ? null : r.GetString(3) };
                        if (stored == c.Password && user.DetermineIsActive()) { ok = true; c.UserId = r.GetGuid(0); }
                    }
                    if (!ok)
                    {
                        Console.WriteLine("log-on refused: {0} on {1}", c.UserName, c.Database);
                        result.ErrorCode = "LOGINFAILED";
                        result.ErrorDescription = "Login failed: wrong user name or password.";
                        return null;
                    }
                }
            }
            result.Success = true;
            result.UID = db.Uid;
            result.ChunkSize = 1024 * 1024;
            return c;
        }

        /// <summary>The checked caller, or a sender fault with the login failure's code (SyncHelper.UpdateLoginResult reads it).</summary>
        public static Caller Require()
        {
            LoginResult r;
            var c = FromHeaders(out r);
            if (c == null)
                throw new FaultException(new FaultReason(r.ErrorDescription),
                    FaultCode.CreateSenderFaultCode(new FaultCode(r.ErrorCode)));
            return c;
        }
    }
}
