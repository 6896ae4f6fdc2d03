// Stand-in for Microsoft SQL Server: the catalogs (databases) of the stand-in. Each catalog is a SQLite
// file <data folder>/<name>.mdf with an empty companion <name>_log.ldf, as SQL Server keeps a data file and
// a log file. A catalog that is asked for and not there is made from the schema folder: Schema.sql, then
// Seed/<name>.sql when there is one. Detached catalogs are listed in detached.txt; SQL logins whose password
// was set with sp_password are kept in logins.txt.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    public sealed class Catalogs
    {
        public readonly string DataFolder, SchemaFolder;
        readonly object gate = new object();
        readonly Dictionary<string, SqlSession> singleUser = new Dictionary<string, SqlSession>(StringComparer.OrdinalIgnoreCase);

        public Catalogs(string dataFolder, string schemaFolder)
        {
            DataFolder = dataFolder; SchemaFolder = schemaFolder;
            Directory.CreateDirectory(DataFolder);
            SqlFunctions.Register();
        }

        /// <summary>The catalog's file. Catalog names are not case-sensitive, as in SQL Server: an existing file whose
        /// name differs only in case is that catalog.</summary>
        public string FileOf(string name) => FindIgnoringCase(DataFolder, name + ".mdf") ?? Path.Combine(DataFolder, name + ".mdf");

        static string FindIgnoringCase(string folder, string fileName) =>
            Directory.Exists(folder) ? Directory.GetFiles(folder).FirstOrDefault(f => Path.GetFileName(f).Equals(fileName, StringComparison.OrdinalIgnoreCase)) : null;
        string DetachedList => Path.Combine(DataFolder, "detached.txt");
        string LoginList => Path.Combine(DataFolder, "logins.txt");

        HashSet<string> Detached()
        {
            var set = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            if (File.Exists(DetachedList)) foreach (var l in File.ReadAllLines(DetachedList)) if (l.Trim().Length > 0) set.Add(l.Trim());
            return set;
        }

        void SaveDetached(HashSet<string> set) => File.WriteAllLines(DetachedList, set.ToArray());

        /// <summary>The attached catalogs (name, file): master and every attached .mdf of the data folder.</summary>
        public List<KeyValuePair<string, string>> List()
        {
            lock (gate)
            {
                var detached = Detached();
                var list = new List<KeyValuePair<string, string>> { new KeyValuePair<string, string>("master", FileOf("master")) };
                foreach (var f in Directory.GetFiles(DataFolder, "*.mdf").OrderBy(f => f))
                {
                    string n = Path.GetFileNameWithoutExtension(f);
                    if (!n.Equals("master", StringComparison.OrdinalIgnoreCase) && !detached.Contains(n)) list.Add(new KeyValuePair<string, string>(n, f));
                }
                return list;
            }
        }

        public bool Exists(string name) => List().Any(c => c.Key.Equals(name, StringComparison.OrdinalIgnoreCase));

        /// <summary>Opens the catalog for a session, making it from the schema when it is new.</summary>
        public SqliteConnection Open(string name, SqlSession by)
        {
            lock (gate)
            {
                if (Detached().Contains(name))
                    throw new SqlError(4060, 11, "Cannot open database \"" + name + "\" requested by the login. The login failed.");
                SqlSession owner;
                if (singleUser.TryGetValue(name, out owner) && owner != by)
                    throw new SqlError(924, 14, "Database '" + name + "' is already open and can only have one user at a time.");
                string file = FileOf(name);
                bool isNew = !File.Exists(file);
                var conn = new SqliteConnection("Data Source=" + file + ";Version=3;DateTimeFormat=ISO8601;Default Timeout=30");
                conn.Open();
                using (var c = conn.CreateCommand()) { c.CommandText = "PRAGMA busy_timeout = 30000"; c.ExecuteNonQuery(); }
                if (isNew)
                {
                    File.WriteAllBytes(Path.Combine(DataFolder, name + "_log.ldf"), new byte[0]);
                    if (!name.Equals("master", StringComparison.OrdinalIgnoreCase)) Build(conn, name);
                }
                return conn;
            }
        }

        void Build(SqliteConnection conn, string name)
        {
            var scripts = new List<string> { Path.Combine(SchemaFolder, "Schema.sql"), FindIgnoringCase(Path.Combine(SchemaFolder, "Seed"), name + ".sql") };
            using (var tx = conn.BeginTransaction())
            {
                foreach (var s in scripts.Where(f => f != null && File.Exists(f)))
                    using (var c = conn.CreateCommand()) { c.CommandText = File.ReadAllText(s); c.ExecuteNonQuery(); }
                tx.Commit();
            }
        }

        public void SetUserMode(string name, bool single, SqlSession by)
        {
            lock (gate)
            {
                if (!Exists(name))
                    throw new SqlError(5011, 14, "User does not have permission to alter database '" + name + "', the database does not exist, or the database is not in a state that allows access checks.");
                if (single) singleUser[name] = by; else singleUser.Remove(name);
            }
        }

        public void Detach(string name)
        {
            lock (gate)
            {
                if (!Exists(name) || name.Equals("master", StringComparison.OrdinalIgnoreCase))
                    throw new SqlError(15010, 16, "The database '" + name + "' does not exist. Supply a valid database name. To see available databases, use sys.databases.");
                var set = Detached(); set.Add(name); SaveDetached(set);
                singleUser.Remove(name);
            }
        }

        public void Attach(string name, string dataFile)
        {
            lock (gate)
            {
                string from = Path.GetFullPath(dataFile.Replace('\\', '/')), to = FileOf(name);
                // A data file put into the data folder counts as attached here; attaching that very file registers it again.
                if (Exists(name) && !string.Equals(from, Path.GetFullPath(to), StringComparison.Ordinal))
                    throw new SqlError(1801, 16, "Database '" + name + "' already exists. Choose a different database name.");
                if (!File.Exists(from))
                    throw new SqlError(5120, 16, "Unable to open the physical file \"" + dataFile + "\". Operating system error 2: \"2(The system cannot find the file specified.)\".");
                if (!string.Equals(from, Path.GetFullPath(to), StringComparison.Ordinal)) File.Copy(from, to, true);
                var set = Detached(); set.Remove(name); SaveDetached(set);
            }
        }

        /// <summary>Checks a SQL login. A login whose password was set with sp_password must give it.</summary>
        public void CheckLogin(string user, string password)
        {
            lock (gate)
            {
                string known = KnownPassword(user);
                if (known != null && known != password) throw new SqlError(18456, 14, "Login failed for user '" + user + "'.");
            }
        }

        string KnownPassword(string user)
        {
            if (!File.Exists(LoginList)) return null;
            foreach (var l in File.ReadAllLines(LoginList))
            {
                int i = l.IndexOf('\t');
                if (i > 0 && l.Substring(0, i).Equals(user, StringComparison.OrdinalIgnoreCase)) return l.Substring(i + 1);
            }
            return null;
        }

        public void ChangePassword(string user, string oldPassword, string newPassword)
        {
            lock (gate)
            {
                string known = KnownPassword(user);
                if (known != null && known != (oldPassword ?? ""))
                    throw new SqlError(15151, 16, "Cannot alter the login '" + user + "', because it does not exist or you do not have permission.");
                var lines = File.Exists(LoginList) ? File.ReadAllLines(LoginList).Where(l => !l.StartsWith(user + "\t", StringComparison.OrdinalIgnoreCase)).ToList() : new List<string>();
                lines.Add(user + "\t" + newPassword);
                File.WriteAllLines(LoginList, lines);
            }
        }

        /// <summary>The SQL text of a stored procedure of the project: Procedures/<name>.sql.</summary>
        public string ProcedureText(string name)
        {
            string f = Path.Combine(SchemaFolder, "Procedures", name + ".sql");
            if (File.Exists(f)) return File.ReadAllText(f);
            var dir = Path.Combine(SchemaFolder, "Procedures");
            if (!Directory.Exists(dir)) return null;
            var match = Directory.GetFiles(dir, "*.sql").FirstOrDefault(p => Path.GetFileNameWithoutExtension(p).Equals(name, StringComparison.OrdinalIgnoreCase));
            return match == null ? null : File.ReadAllText(match);
        }
    }
}
