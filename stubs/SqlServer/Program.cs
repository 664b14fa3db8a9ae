// Stand-in for SQL Server (WellaBex.SqlServerStandIn.exe): listens on 127.0.0.1:PORT, speaks TDS 7.4 to
// System.Data.SqlClient and runs the T-SQL that WellaBex sends on SQLite, one file DATADIR/<database>.db per database.
// Usage: mono WellaBex.SqlServerStandIn.exe PORT DATADIR
// Connection string: Data Source=127.0.0.1,PORT;Initial Catalog=NAME;User ID=sa;Password=any  (SQL logins only; no encryption)
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace WellaBex.SqlServerStandIn
{
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length < 2 || !int.TryParse(args[0], out int port))
            {
                Console.Error.WriteLine("usage: WellaBex.SqlServerStandIn.exe PORT DATADIR");
                return 2;
            }
            string dataDir = Path.GetFullPath(args[1]);
            Directory.CreateDirectory(dataDir);
            SQLitePCL.Batteries_V2.Init();
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:{0}, data in {1}", port, dataDir);
            int spid = 50;
            while (true)
            {
                var client = listener.AcceptTcpClient();
                client.NoDelay = true;
                int id = Interlocked.Increment(ref spid);
                new Thread(() => new Tds(client.GetStream(), dataDir, id).Serve()) { IsBackground = true }.Start();
            }
        }
    }
}
