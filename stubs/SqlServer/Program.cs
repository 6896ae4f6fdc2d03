// Stand-in for Microsoft SQL Server. SqlServer.exe listens on 127.0.0.1 and answers the SQL Server
// wire protocol (TDS) that System.Data.SqlClient speaks; it runs the statements on SQLite
// (Mono.Data.Sqlite), one database file per catalog (<data folder>/<catalog>.mdf).
//
// Settings (first found wins): command line `--port N --data DIR --schema DIR`, environment
// SQLSERVER_STANDIN_PORT / SQLSERVER_STANDIN_DATA / SQLSERVER_STANDIN_SCHEMA, appSettings Port /
// DataFolder / SchemaFolder in SqlServer.exe.config. Defaults: port 14330, data folder SqlData and
// schema folder Data/Schema beside the program.
using System;
using System.Configuration;
using System.IO;
using System.Threading;

namespace SqlServerStandIn
{
    public static class Program
    {
        public const int DefaultPort = 14330;

        public static int Main(string[] args)
        {
            string exeDir = AppDomain.CurrentDomain.BaseDirectory;
            int port = int.Parse(Setting(args, "--port", "SQLSERVER_STANDIN_PORT", "Port") ?? DefaultPort.ToString());
            string data = Setting(args, "--data", "SQLSERVER_STANDIN_DATA", "DataFolder") ?? Path.Combine(exeDir, "SqlData");
            string schema = Setting(args, "--schema", "SQLSERVER_STANDIN_SCHEMA", "SchemaFolder") ?? Path.Combine(exeDir, "Data", "Schema");
            var server = new TdsServer(new Catalogs(Path.GetFullPath(data), Path.GetFullPath(schema)));
            int actual = server.Start(port);
            Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," + actual + " (data: " + Path.GetFullPath(data) + ")");
            var quit = new ManualResetEvent(false);
            Console.CancelKeyPress += (s, e) => { e.Cancel = true; quit.Set(); };
            quit.WaitOne();
            server.Stop();
            return 0;
        }

        static string Setting(string[] args, string flag, string env, string appSetting)
        {
            for (int i = 0; i + 1 < args.Length; i++)
                if (string.Equals(args[i], flag, StringComparison.OrdinalIgnoreCase)) return args[i + 1];
            string v = Environment.GetEnvironmentVariable(env);
            if (!string.IsNullOrEmpty(v)) return v;
            v = ConfigurationManager.AppSettings[appSetting];
            return string.IsNullOrEmpty(v) ? null : v;
        }
    }
}
