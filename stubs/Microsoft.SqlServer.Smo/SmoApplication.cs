// Stand-in for SQL Server Management Objects: SmoApplication.EnumAvailableSqlServers. There is no
// network browsing of SQL Server instances here; the servers listed come from a setting:
// environment SMO_AVAILABLE_SQL_SERVERS ("host[\instance][,port]" entries separated by ";"), else the
// SQL Server stand-in on this machine, 127.0.0.1 with the port of SQLSERVER_STANDIN_PORT (default 14330).
using System;
using System.Data;

namespace Microsoft.SqlServer.Management.Smo
{
    public class SmoApplication
    {
        /// <summary>One row per server, with the columns of the real table: Name, Server, Instance, IsClustered, Version, IsLocal.</summary>
        public static DataTable EnumAvailableSqlServers(bool localOnly)
        {
            var t = new DataTable("SqlServers");
            t.Columns.Add("Name", typeof(string));
            t.Columns.Add("Server", typeof(string));
            t.Columns.Add("Instance", typeof(string));
            t.Columns.Add("IsClustered", typeof(bool));
            t.Columns.Add("Version", typeof(string));
            t.Columns.Add("IsLocal", typeof(bool));

            string list = Environment.GetEnvironmentVariable("SMO_AVAILABLE_SQL_SERVERS");
            if (string.IsNullOrEmpty(list))
            {
                string port = Environment.GetEnvironmentVariable("SQLSERVER_STANDIN_PORT");
                list = "127.0.0.1," + (string.IsNullOrEmpty(port) ? "14330" : port);
            }
            foreach (var entry in list.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string name = entry.Trim();
                string hostAndInstance = name.Split(',')[0];
                string server = hostAndInstance.Split('\\')[0];
                string instance = hostAndInstance.Contains("\\") ? hostAndInstance.Substring(server.Length + 1) : "";
                bool local = server == "127.0.0.1" || server == "." || server.Equals("localhost", StringComparison.OrdinalIgnoreCase) ||
                             server.Equals("(local)", StringComparison.OrdinalIgnoreCase) ||
                             server.Equals(Environment.MachineName, StringComparison.OrdinalIgnoreCase);
                if (localOnly && !local) continue;
                t.Rows.Add(name, server, instance, false, "", local);
            }
            return t;
        }
    }
}
