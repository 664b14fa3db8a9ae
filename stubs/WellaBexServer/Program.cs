// Stand-in for the WellaBex server (the product's own remote host, "Wellabex cloud"): start-up. It serves one server
// address http://127.0.0.1:PORT/NAME with the discovery and client data services (WcfHost.cs) behind one HTTP
// listener (HttpFront.cs), and keeps its server databases on the SQL Server stand-in (ServerDatabases.cs) and its
// files (attachments, report files, error reports) under its data folder.
using System;
using System.Globalization;
using System.IO;
using System.Threading;

namespace WellaBex.ServerStandIn
{
    static class Program
    {
        static int Main(string[] args)
        {
            var o = Options.Parse(args);
            if (o == null)
            {
                Console.Error.WriteLine("usage: WellaBex.ServerStandIn.exe --port PORT --sql-port SQLPORT --data DIR [--name wellabex] [--db Demo] [--admin admin] [--password admin]");
                return 2;
            }
            Directory.CreateDirectory(o.DataDir);
            Options.Current = o;
            HttpFront.Start(o.Port);
            RestApi.Start();
            WcfHost.Start(o);
            Console.WriteLine("WellaBex server stand-in: server {0}, server database {1}, administrator {2} / {3}; SQL Server stand-in at 127.0.0.1,{4}; data in {5}",
                o.ServerAddress, o.Database, o.Admin, o.Password, o.SqlPort, o.DataDir);
            Console.Out.Flush();
            new ManualResetEvent(false).WaitOne();
            return 0;
        }
    }

    /// <summary>What the stand-in was started with.</summary>
    sealed class Options
    {
        public static Options Current;
        public int Port = 18082, SqlPort = 14330;
        public string DataDir, Name = "wellabex", Database = "Demo", Admin = "admin", Password = "admin";

        public string ServerAddress { get { return string.Format(CultureInfo.InvariantCulture, "http://127.0.0.1:{0}/{1}", Port, Name); } }

        public static Options Parse(string[] args)
        {
            var o = new Options();
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                string v = args[i + 1];
                switch (args[i])
                {
                    case "--port": o.Port = int.Parse(v, CultureInfo.InvariantCulture); break;
                    case "--sql-port": o.SqlPort = int.Parse(v, CultureInfo.InvariantCulture); break;
                    case "--data": o.DataDir = v; break;
                    case "--name": o.Name = v.Trim('/'); break;
                    case "--db": o.Database = v; break;
                    case "--admin": o.Admin = v; break;
                    case "--password": o.Password = v; break;
                    default: return null;
                }
            }
            return o.DataDir == null ? null : o;
        }
    }
}
