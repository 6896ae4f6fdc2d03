// Stand-in for TSBackup.exe, the separate backup utility (not in the tree) that frmBackupRestore starts as
// TSBackup.exe "<folder>" "<account>,<account>..." "Y". For each account's SQL Server database it does what a
// detach-and-copy backup does: sets the database to single-user, reads its data file from sysdatabases, detaches
// it, puts <name>.mdf and <name>_log.ldf into <folder>\<name>_yyyyMMdd_HHmmss.zip ("Y": compressed; otherwise
// the two files are copied into the folder), attaches it again and sets it back to multi-user. The server and
// login come from accounts.brd beside the program (tblSystemPersistent); the login's password from the
// environment variable TSBACKUP_SQL_PASSWORD. Each result is printed and appended to TSBackup.log in the folder.
using System;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.IO.Compression;
using Mono.Data.Sqlite;

namespace TSBackupStandIn
{
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length < 2) { Console.Error.WriteLine("usage: TSBackup.exe \"<folder>\" \"<account>[,<account>...]\" [Y]"); return 2; }
            string folder = args[0].Replace('\\', Path.DirectorySeparatorChar), compress = args.Length > 2 ? args[2] : "Y";
            string server = "127.0.0.1", user = "sa";
            // The program starts it with a Windows path (folder\TSBackup.exe); its own folder is taken from that path.
            string here = Path.GetDirectoryName(typeof(Program).Assembly.Location.Replace('\\', '/'));
            using (var c = new SqliteConnection("Data Source=" + Path.Combine(here, "accounts.brd")))
            {
                c.Open();
                using (var cmd = c.CreateCommand())
                {
                    cmd.CommandText = "SELECT fldSQLServerName, fldSQLServerID FROM tblSystemPersistent";
                    using (var r = cmd.ExecuteReader())
                        if (r.Read())
                        {
                            if (!r.IsDBNull(0) && r.GetString(0).Length > 0) server = r.GetString(0);
                            if (!r.IsDBNull(1) && r.GetString(1).Length > 0) user = r.GetString(1);
                        }
                }
            }
            var login = new SqlConnectionStringBuilder { DataSource = server, UserID = user, Password = Environment.GetEnvironmentVariable("TSBACKUP_SQL_PASSWORD") ?? "", Pooling = false };
            int failed = 0;
            foreach (string name in args[1].Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string line;
                try { line = "Backed up " + name + " to " + Backup(login.ConnectionString, name.Trim(), folder, compress == "Y"); }
                catch (Exception e) { failed++; line = "Backup of " + name + " failed: " + e.Message; }
                Console.WriteLine(line);
                File.AppendAllText(Path.Combine(folder, "TSBackup.log"), DateTime.Now.ToString("s") + " " + line + Environment.NewLine);
            }
            return failed;
        }

        static string Backup(string connection, string name, string folder, bool zip)
        {
            using (var c = new SqlConnection(connection))
            {
                c.Open();
                string quoted = "[" + name.Replace("]", "]]") + "]";
                Exec(c, "ALTER DATABASE " + quoted + " SET SINGLE_USER WITH ROLLBACK IMMEDIATE");
                string mdf;
                using (var cmd = new SqlCommand("SELECT filename FROM sysdatabases WHERE name = @dbname", c))
                {
                    cmd.Parameters.AddWithValue("@dbname", name);
                    mdf = cmd.ExecuteScalar() as string;
                }
                if (mdf == null) { Exec(c, "ALTER DATABASE " + quoted + " SET MULTI_USER"); throw new InvalidOperationException("the server has no database " + name); }
                string ldf = Path.Combine(Path.GetDirectoryName(mdf), Path.GetFileNameWithoutExtension(mdf) + "_log.ldf");
                Proc(c, "sp_detach_db", "@dbname", name);
                string target;
                try
                {
                    string stamp = DateTime.Now.ToString("yyyyMMdd_HHmmss");
                    if (zip)
                    {
                        target = Path.Combine(folder, name + "_" + stamp + ".zip");
                        using (var archive = ZipFile.Open(target, ZipArchiveMode.Create))
                        {
                            archive.CreateEntryFromFile(mdf, name + ".mdf");
                            if (File.Exists(ldf)) archive.CreateEntryFromFile(ldf, name + "_log.ldf");
                        }
                    }
                    else
                    {
                        target = folder;
                        File.Copy(mdf, Path.Combine(folder, name + ".mdf"), true);
                        if (File.Exists(ldf)) File.Copy(ldf, Path.Combine(folder, name + "_log.ldf"), true);
                    }
                }
                finally
                {
                    Proc(c, "sp_attach_db", "@dbname", name, "@filename1", mdf, "@filename2", ldf);
                    Exec(c, "ALTER DATABASE " + quoted + " SET MULTI_USER");
                }
                return target;
            }
        }

        static void Exec(SqlConnection c, string sql)
        {
            using (var cmd = new SqlCommand(sql, c)) cmd.ExecuteNonQuery();
        }

        static void Proc(SqlConnection c, string name, params string[] parameters)
        {
            using (var cmd = new SqlCommand(name, c) { CommandType = CommandType.StoredProcedure })
            {
                for (int i = 0; i < parameters.Length; i += 2) cmd.Parameters.AddWithValue(parameters[i], parameters[i + 1]);
                cmd.ExecuteNonQuery();
            }
        }
    }
}
