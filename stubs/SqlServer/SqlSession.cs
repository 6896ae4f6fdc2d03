// Stand-in for Microsoft SQL Server: one client session of the stand-in. It keeps the current catalog,
// the transaction and the SET options, runs batches and RPC calls statement by statement on the SQLite
// file of the catalog, and hands results, row counts and errors to the TokenWriter.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    public sealed class SqlSession : IDisposable
    {
        const RegexOptions I = RegexOptions.IgnoreCase | RegexOptions.CultureInvariant | RegexOptions.Singleline;
        const string Name = @"(?:\[(?:[^\]]|\]\])+\]|[\w#@$]+)";
        static long lastTransactionId;

        readonly Catalogs catalogs;
        SqliteConnection conn;
        SqliteTransaction tx;
        long txId;
        string database, loginDatabase, user;
        bool fmtOnly, browse;

        public SqlSession(Catalogs catalogs) { this.catalogs = catalogs; }

        public void Login(string user, string password, string db, TokenWriter w)
        {
            // Only logins listed with a password are checked; any other user name and password is
            // let in, unlike SQL Server, which rejects an unknown login.
            catalogs.CheckLogin(user, password);
            this.user = user;
            loginDatabase = string.IsNullOrEmpty(db) ? "master" : db;
            conn = catalogs.Open(loginDatabase, this);
            database = loginDatabase;
            w.EnvChange(1, database, "master");
            w.SqlCollation();
            w.EnvChange(2, "us_english", "");
        }

        /// <summary>The reset a pooled connection asks for: rolls back, back to the login catalog, options off.</summary>
        public void Reset(TokenWriter w)
        {
            if (tx != null) { tx.Rollback(); tx.Dispose(); tx = null; }
            fmtOnly = browse = false;
            if (loginDatabase != null && !database.Equals(loginDatabase, StringComparison.OrdinalIgnoreCase)) Use(loginDatabase, w);
        }

        public void Dispose()
        {
            try { tx?.Rollback(); } catch { }
            conn?.Dispose();
        }

        static string Unquote(string name)
        {
            name = name.Trim();
            return name.StartsWith("[") ? name.Substring(1, name.Length - 2).Replace("]]", "]") : name;
        }

        void Use(string db, TokenWriter w)
        {
            if (tx != null) throw new SqlError(3902, 16, "Cannot switch database inside a transaction.");
            var next = catalogs.Open(db, this);
            conn?.Dispose();
            conn = next;
            w.EnvChange(1, db, database);
            database = db;
        }

        public void BeginTransaction(TokenWriter w)
        {
            if (tx != null) return; // nested BEGIN: the outer transaction goes on
            tx = conn.BeginTransaction();
            txId = System.Threading.Interlocked.Increment(ref lastTransactionId);
            w.TransactionBegan(txId);
        }

        /// <summary>
        /// Since a nested BEGIN opens nothing, the first COMMIT commits everything and a second one
        /// fails; SQL Server instead counts the nesting and commits only at the outermost COMMIT.
        /// </summary>
        public void Commit(TokenWriter w)
        {
            if (tx == null) throw new SqlError(3902, 16, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            tx.Commit(); tx.Dispose(); tx = null;
            w.TransactionCommitted(txId);
        }

        public void Rollback(TokenWriter w)
        {
            if (tx == null) throw new SqlError(3903, 16, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            tx.Rollback(); tx.Dispose(); tx = null;
            w.TransactionRolledBack(txId);
        }

        public void ExecuteBatch(string text, TokenWriter w)
        {
            foreach (var s in Dialect.Split(text)) Statement(s, null, w);
        }

        /// <summary>An RPC call: sp_executesql, the system procedures the program calls, or a project procedure.
        /// A SET option it sets (SqlClient's SET FMTONLY ON before a schema query) is restored when it returns, as on SQL Server.</summary>
        public void ExecuteRpc(string proc, List<RpcParam> ps, TokenWriter w)
        {
            bool fmt = fmtOnly, keys = browse;
            try { Rpc(proc, ps, w); } finally { fmtOnly = fmt; browse = keys; }
        }

        void Rpc(string proc, List<RpcParam> ps, TokenWriter w)
        {
            string name = Regex.Replace(proc, @"^(\[?\w+\]?\.)*", m => "").Trim('[', ']');
            var byName = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            switch (name.ToLowerInvariant())
            {
                case "sp_executesql":
                    {
                        if (ps.Count == 0) throw new SqlError(201, 16, "Procedure or function 'sp_executesql' expects parameter '@statement', which was not supplied.");
                        foreach (var p in ps.Skip(2)) byName[p.Name] = p.Value;
                        foreach (var s in Dialect.Split(Convert.ToString(ps[0].Value))) Statement(s, byName, w);
                        return;
                    }
                case "sp_detach_db":
                    catalogs.Detach(Arg(ps, 0, "@dbname"));
                    if (database.Equals(Arg(ps, 0, "@dbname"), StringComparison.OrdinalIgnoreCase)) Use("master", w);
                    return;
                case "sp_attach_db":
                    catalogs.Attach(Arg(ps, 0, "@dbname"), Arg(ps, 1, "@filename1"));
                    return;
                case "sp_password":
                    catalogs.ChangePassword(Arg(ps, 2, "@loginame") ?? user, Arg(ps, 0, "@old"), Arg(ps, 1, "@new"));
                    return;
            }
            string text = catalogs.ProcedureText(name);
            if (text == null) throw new SqlError(2812, 16, "Could not find stored procedure '" + name + "'.");
            for (int i = 0; i < ps.Count; i++) byName[string.IsNullOrEmpty(ps[i].Name) ? "@p" + (i + 1) : ps[i].Name] = ps[i].Value;
            foreach (var s in Dialect.Split(text)) Statement(s, byName, w);
        }

        static string Arg(List<RpcParam> ps, int position, string name)
        {
            var p = ps.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
            if (p == null && position < ps.Count && string.IsNullOrEmpty(ps[position].Name)) p = ps[position];
            return p?.Value == null ? null : Convert.ToString(p.Value, CultureInfo.InvariantCulture);
        }

        void Statement(string sql, Dictionary<string, object> ps, TokenWriter w)
        {
            sql = sql.Trim();
            Match m;
            if ((m = Regex.Match(sql, @"^SET\s+(\w+)\s+(ON|OFF)$", I)).Success)
            {
                bool on = m.Groups[2].Value.Equals("ON", StringComparison.OrdinalIgnoreCase);
                // Only FMTONLY and NO_BROWSETABLE change anything; other options such as NOCOUNT
                // are accepted and ignored, so row counts are still sent where SQL Server would
                // leave them out.
                switch (m.Groups[1].Value.ToUpperInvariant())
                {
                    case "FMTONLY": fmtOnly = on; break;
                    case "NO_BROWSETABLE": browse = on; break;
                }
                w.StatementDone(0, null);
                return;
            }
            // DATEFORMAT, LANGUAGE, LOCK_TIMEOUT and the others are accepted without effect here,
            // while SQL Server applies them to the session.
            if (Regex.IsMatch(sql, @"^SET\s+(TRANSACTION|DATEFORMAT|LANGUAGE|TEXTSIZE|LOCK_TIMEOUT|DEADLOCK_PRIORITY)\b", I)) { w.StatementDone(0, null); return; }
            if ((m = Regex.Match(sql, @"^USE\s+(" + Name + ")$", I)).Success) { Use(Unquote(m.Groups[1].Value), w); w.StatementDone(0, null); return; }
            if (Regex.IsMatch(sql, @"^BEGIN\s+TRAN(SACTION)?\b", I)) { BeginTransaction(w); w.StatementDone(0, null); return; }
            if (Regex.IsMatch(sql, @"^COMMIT(\s+(TRAN(SACTION)?|WORK)\b.*)?$", I)) { Commit(w); w.StatementDone(0, null); return; }
            if (Regex.IsMatch(sql, @"^ROLLBACK(\s+(TRAN(SACTION)?|WORK)\b.*)?$", I)) { Rollback(w); w.StatementDone(0, null); return; }
            if ((m = Regex.Match(sql, @"^ALTER\s+DATABASE\s+(" + Name + @")\s+SET\s+(SINGLE_USER|MULTI_USER|RESTRICTED_USER)\b", I)).Success)
            {
                // RESTRICTED_USER is handled as MULTI_USER here; SQL Server would limit access to
                // members of db_owner, dbcreator or sysadmin.
                catalogs.SetUserMode(Unquote(m.Groups[1].Value), m.Groups[2].Value.Equals("SINGLE_USER", StringComparison.OrdinalIgnoreCase), this);
                w.StatementDone(0, null);
                return;
            }
            if ((m = Regex.Match(sql, @"^IF\s+(NOT\s+)?EXISTS\s*\(", I)).Success) { IfExists(sql, m, ps, w); return; }
            if ((m = Regex.Match(sql, @"^ALTER\s+TABLE\s+(" + Name + @")\s+ADD\s+(?!COLUMN\b|CONSTRAINT\b)(.*)$", I)).Success)
            {
                foreach (var col in SplitTopLevel(m.Groups[2].Value, ','))
                    Sql("ALTER TABLE " + m.Groups[1].Value + " ADD COLUMN " + col.Trim(), ps, w, false);
                w.StatementDone(0, null);
                return;
            }
            if ((m = Regex.Match(sql, @"^EXEC(UTE)?\s+(" + Name + @"(?:\." + Name + @")*)\s*(.*)$", I)).Success)
            {
                var args = new List<RpcParam>();
                foreach (var a in SplitTopLevel(m.Groups[3].Value, ',').Where(a => a.Trim().Length > 0))
                {
                    var am = Regex.Match(a.Trim(), @"^(@\w+)\s*=\s*(.*)$", I);
                    string expr = am.Success ? am.Groups[2].Value : a.Trim();
                    args.Add(new RpcParam { Name = am.Success ? am.Groups[1].Value : null, Value = Scalar("SELECT " + expr, ps) });
                }
                ExecuteRpc(Unquote(m.Groups[2].Value), args, w);
                return;
            }
            Sql(sql, ps, w, true);
        }

        // IF [NOT] EXISTS (query) statement | BEGIN statements END
        void IfExists(string sql, Match m, Dictionary<string, object> ps, TokenWriter w)
        {
            int open = m.Index + m.Length - 1, close = Matching(sql, open);
            string query = sql.Substring(open + 1, close - open - 1);
            string body = sql.Substring(close + 1).Trim();
            // Only one statement or a BEGIN ... END block follows the condition; an ELSE branch,
            // which SQL Server accepts, is not told apart from the body.
            var bm = Regex.Match(body, @"^BEGIN\b(.*)\bEND$", I);
            if (bm.Success) body = bm.Groups[1].Value;
            bool exists = Scalar("SELECT EXISTS (" + query + ")", ps) is long l && l != 0;
            if (exists != m.Groups[1].Success)
                foreach (var s in Dialect.Split(body)) Statement(s, ps, w);
            w.StatementDone(0, null);
        }

        static int Matching(string s, int open)
        {
            int depth = 0;
            for (int i = open; i < s.Length; i++)
            {
                if (s[i] == '\'') { i = s.IndexOf('\'', i + 1); if (i < 0) break; continue; }
                if (s[i] == '(') depth++;
                else if (s[i] == ')' && --depth == 0) return i;
            }
            throw new SqlError(102, 15, "Incorrect syntax near '('.");
        }

        static List<string> SplitTopLevel(string s, char sep)
        {
            var list = new List<string>();
            int depth = 0, start = 0;
            bool quote = false;
            for (int i = 0; i < s.Length; i++)
            {
                char c = s[i];
                if (c == '\'') quote = !quote;
                else if (!quote && c == '(') depth++;
                else if (!quote && c == ')') depth--;
                else if (!quote && depth == 0 && c == sep) { list.Add(s.Substring(start, i - start)); start = i + 1; }
            }
            list.Add(s.Substring(start));
            return list;
        }

        object Scalar(string sql, Dictionary<string, object> ps)
        {
            string translated = Dialect.Translate(sql);
            try
            {
                EnsureSystemViews(translated);
                using (var c = Command(translated, ps))
                {
                    var v = c.ExecuteScalar();
                    return v is DBNull ? null : v;
                }
            }
            catch (SqliteException e) { throw Map(e); }
        }

        SqliteCommand Command(string sql, Dictionary<string, object> ps)
        {
            var c = conn.CreateCommand();
            c.CommandText = sql;
            c.Transaction = tx;
            c.CommandTimeout = 30;
            // Each @name the statement uses is bound; a name not supplied is NULL, as for a procedure
            // parameter that has a NULL default.
            var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            // SQL Server would fail on a variable that a batch uses but never declares; here such
            // a name is bound like any other.
            foreach (Match m in Regex.Matches(Regex.Replace(sql, @"'(?:[^']|'')*'", "''"), @"@\w+"))
            {
                if (!seen.Add(m.Value)) continue;
                object v = null;
                if (ps != null) ps.TryGetValue(m.Value, out v);
                c.Parameters.Add(new SqliteParameter(m.Value, ToSqlite(v)));
            }
            return c;
        }

        static object ToSqlite(object v)
        {
            switch (v)
            {
                case null: return DBNull.Value;
                case DateTime d: return SqlFunctions.StoreDate(d);
                case bool b: return b ? 1L : 0L;
                // decimal becomes double, so exact values that SQL Server would keep can lose
                // precision here.
                case decimal m: return (double)m;
                case Guid g: return g.ToString();
                default: return v;
            }
        }

        void EnsureSystemViews(string sql)
        {
            if (Regex.IsMatch(sql, @"\bsysdatabases\b", I))
            {
                Exec("CREATE TEMP TABLE IF NOT EXISTS sysdatabases (name nvarchar(128) COLLATE NOCASE, dbid int, filename nvarchar(260))");
                Exec("DELETE FROM temp.sysdatabases");
                int id = 1;
                foreach (var cat in catalogs.List())
                    using (var c = Command("INSERT INTO temp.sysdatabases VALUES (@n, @i, @f)", new Dictionary<string, object> { { "@n", cat.Key }, { "@i", (long)id++ }, { "@f", cat.Value } }))
                        c.ExecuteNonQuery();
            }
            if (Regex.IsMatch(sql, @"\binformation_schema\b", I))
            {
                bool attached = false;
                using (var c = Command("PRAGMA database_list", null))
                using (var r = c.ExecuteReader())
                    while (r.Read()) if (string.Equals(r.GetString(1), "information_schema", StringComparison.OrdinalIgnoreCase)) attached = true;
                if (!attached) Exec("ATTACH DATABASE ':memory:' AS information_schema");
                Exec("CREATE TABLE IF NOT EXISTS information_schema.columns (TABLE_CATALOG nvarchar(128), TABLE_SCHEMA nvarchar(128), TABLE_NAME nvarchar(128) COLLATE NOCASE, COLUMN_NAME nvarchar(128) COLLATE NOCASE, ORDINAL_POSITION int, IS_NULLABLE nvarchar(3), DATA_TYPE nvarchar(128))");
                Exec("CREATE TABLE IF NOT EXISTS information_schema.tables (TABLE_CATALOG nvarchar(128), TABLE_SCHEMA nvarchar(128), TABLE_NAME nvarchar(128) COLLATE NOCASE, TABLE_TYPE nvarchar(20))");
                Exec("DELETE FROM information_schema.columns");
                Exec("DELETE FROM information_schema.tables");
                var tables = new List<string>();
                // Only tables are listed, each under schema dbo as a BASE TABLE; SQL Server also
                // lists views, with TABLE_TYPE VIEW.
                using (var c = Command("SELECT name FROM main.sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%'", null))
                using (var r = c.ExecuteReader()) while (r.Read()) tables.Add(r.GetString(0));
                foreach (var t in tables)
                {
                    using (var c = Command("INSERT INTO information_schema.tables VALUES (@c, 'dbo', @t, 'BASE TABLE')", new Dictionary<string, object> { { "@c", database }, { "@t", t } }))
                        c.ExecuteNonQuery();
                    using (var c = Command("INSERT INTO information_schema.columns SELECT @c, 'dbo', @t, name, cid + 1, CASE WHEN \"notnull\" THEN 'NO' ELSE 'YES' END, lower(type) FROM pragma_table_info(@t)", new Dictionary<string, object> { { "@c", database }, { "@t", t } }))
                        c.ExecuteNonQuery();
                }
            }
        }

        void Exec(string sql) { using (var c = Command(sql, null)) c.ExecuteNonQuery(); }

        /// <summary>Runs one statement on SQLite; a statement with columns gives a result set.</summary>
        void Sql(string sql, Dictionary<string, object> ps, TokenWriter w, bool done)
        {
            string verb = Dialect.Verb(sql);
            bool query = verb == "SELECT" || verb == "WITH";
            if (fmtOnly && !query) { if (done) w.StatementDone(0, null); return; }
            string translated = Dialect.Translate(sql);
            try
            {
                EnsureSystemViews(translated);
                using (var c = Command(translated, ps))
                using (var r = c.ExecuteReader(browse ? CommandBehavior.KeyInfo : CommandBehavior.Default))
                {
                    if (r.FieldCount > 0)
                    {
                        var rs = Read(r, fmtOnly);
                        rs.Browse = browse;
                        w.Result(rs);
                        if (done) w.StatementDone(TokenWriter.CmdSelect, rs.Rows.Count);
                    }
                    else
                    {
                        int n = r.RecordsAffected;
                        ushort cmd = verb == "INSERT" ? TokenWriter.CmdInsert : verb == "UPDATE" ? TokenWriter.CmdUpdate : verb == "DELETE" ? TokenWriter.CmdDelete : (ushort)0;
                        if (done) w.StatementDone(cmd, cmd == 0 ? (long?)null : Math.Max(0, n));
                    }
                }
            }
            catch (SqliteException e) { throw Map(e); }
        }

        static SqlError Map(SqliteException e)
        {
            string msg = e.Message.Replace("SQLite error", "").Trim();
            Match m;
            if ((m = Regex.Match(msg, @"no such table: (?:\w+\.)?(\S+)")).Success) return new SqlError(208, 16, "Invalid object name '" + m.Groups[1].Value + "'.");
            if ((m = Regex.Match(msg, @"no such column: (\S+)")).Success) return new SqlError(207, 16, "Invalid column name '" + m.Groups[1].Value + "'.");
            // Any unique failure is reported as error 2627, a PRIMARY KEY violation, even for a
            // unique index, for which SQL Server gives 2601.
            if ((m = Regex.Match(msg, @"(?:UNIQUE|PRIMARY KEY) constraint failed: (\w+)\.(\w+)")).Success || msg.Contains("is not unique"))
                return new SqlError(2627, 14, "Violation of PRIMARY KEY constraint. Cannot insert duplicate key in object '" + (m.Success ? "dbo." + m.Groups[1].Value : "") + "'. The statement has been terminated.");
            if ((m = Regex.Match(msg, @"NOT NULL constraint failed: (\w+)\.(\w+)")).Success)
                return new SqlError(515, 16, "Cannot insert the value NULL into column '" + m.Groups[2].Value + "', table '" + m.Groups[1].Value + "'; column does not allow nulls. The statement has been terminated.");
            if (msg.Contains("syntax error") || msg.Contains("incomplete input")) return new SqlError(102, 15, "Incorrect syntax: " + msg);
            if (msg.Contains("locked") || msg.Contains("busy")) return new SqlError(1222, 16, "Lock request time out period exceeded.");
            if (msg.Contains("Conversion failed")) return new SqlError(241, 16, "Conversion failed when converting date and/or time from character string.");
            return new SqlError(50000, 16, msg);
        }

        // Reads a SQLite result into columns typed by the declared column types, and rows.
        static ResultSet Read(SqliteDataReader r, bool schemaOnly)
        {
            var rs = new ResultSet();
            var schema = r.GetSchemaTable();
            int n = r.FieldCount;
            var declared = new string[n];
            for (int i = 0; i < n; i++)
            {
                var row = schema.Rows[i];
                string baseTable = row["BaseTableName"] as string, baseCol = row["BaseColumnName"] as string;
                bool expr = string.IsNullOrEmpty(baseTable) || (row["IsExpression"] is bool e && e);
                var col = new ResultColumn
                {
                    Name = r.GetName(i),
                    Nullable = !(row["AllowDBNull"] is bool a) || a,
                    Identity = row["IsAutoIncrement"] is bool ai && ai,
                    Key = row["IsKey"] is bool k && k,
                    Hidden = row["IsHidden"] is bool h && h,
                    BaseTable = expr ? null : baseTable,
                    BaseColumn = expr ? null : baseCol,
                };
                col.ReadOnly = expr || col.Identity;
                declared[i] = (r.GetDataTypeName(i) ?? "").ToLowerInvariant();
                col.Size = row["ColumnSize"] is int size && size > 0 && size <= 4000 ? size : 4000;
                rs.Columns.Add(col);
            }
            if (!schemaOnly)
                while (r.Read())
                {
                    var vals = new object[n];
                    for (int i = 0; i < n; i++) vals[i] = Value(r, i);
                    rs.Rows.Add(vals);
                }
            for (int i = 0; i < n; i++) rs.Columns[i].Kind = KindOf(declared[i], rs, i);
            return rs;
        }

        static object Value(SqliteDataReader r, int i)
        {
            if (r.IsDBNull(i)) return null;
            try { return r.GetValue(i); }
            catch (FormatException)
            {
                // A value stored in a form the declared type does not read (e.g. a date in another format).
                string s = Convert.ToString(r.GetValue(i) ?? "");
                DateTime d;
                return SqlFunctions.TryParseDate(s, 0, out d) ? (object)d : s;
            }
            catch (InvalidCastException) { return null; }
        }

        static readonly Regex StoredDate = new Regex(@"^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}(\.\d{1,3})?$");

        /// <summary>The TDS type of a column: by its declared type, else by the values it holds (a date as stored is a date).</summary>
        static ColKind KindOf(string decl, ResultSet rs, int i)
        {
            string t = decl.Split('(')[0].Trim();
            switch (t)
            {
                case "int": case "integer": case "smallint": case "tinyint": case "long": case "counter": case "autoincrement": return ColKind.Int;
                case "bigint": return ColKind.BigInt;
                case "bit": case "boolean": case "bool": case "yesno": return ColKind.Bit;
                case "float": case "double": case "real": case "single": return ColKind.Float;
                // decimal and numeric columns are reported as money here, not with their own
                // precision and scale as SQL Server does.
                case "money": case "smallmoney": case "currency": case "decimal": case "numeric": return ColKind.Money;
                case "datetime": case "smalldatetime": case "date": case "datetime2": case "time": return ColKind.DateTime;
                case "uniqueidentifier": case "guid": return ColKind.Guid;
                case "ntext": case "text": case "memo": case "longtext": return ColKind.NVarCharMax;
                case "image": case "blob": case "varbinary": case "binary": return ColKind.VarBinaryMax;
                case "nvarchar": case "varchar": case "nchar": case "char": case "string":
                    return decl.Contains("max") ? ColKind.NVarCharMax : ColKind.NVarChar;
            }
            // No declared type (an expression): the values decide.
            bool any = false, allInt = true, fitsInt = true, allNum = true, allBytes = true, allDates = true;
            int maxLen = 1;
            foreach (var row in rs.Rows)
            {
                var v = row[i];
                if (v == null) continue;
                any = true;
                if (v is long l) { if (l < int.MinValue || l > int.MaxValue) fitsInt = false; }
                else allInt = false;
                if (!(v is long || v is double || v is decimal || v is int)) allNum = false;
                if (!(v is byte[])) allBytes = false;
                if (v is string s) maxLen = Math.Max(maxLen, s.Length);
                if (!(v is string ds && StoredDate.IsMatch(ds))) allDates = false;
                if (v is DateTime) return ColKind.DateTime;
                if (v is bool) return ColKind.Bit;
            }
            if (!any) { rs.Columns[i].Size = 1; return ColKind.NVarChar; }
            if (allInt) return fitsInt ? ColKind.Int : ColKind.BigInt;
            if (allNum) return ColKind.Float;
            if (allBytes) return ColKind.VarBinaryMax;
            if (allDates) { for (int r = 0; r < rs.Rows.Count; r++) if (rs.Rows[r][i] is string ds) rs.Rows[r][i] = DateTime.Parse(ds, CultureInfo.InvariantCulture); return ColKind.DateTime; }
            if (maxLen > 4000) return ColKind.NVarCharMax;
            rs.Columns[i].Size = 4000;
            return ColKind.NVarChar;
        }
    }
}
