// Stand-in for the COM ADO library (ADODB): Connection over ADO.NET. A Jet connection string
// (Provider=Microsoft.Jet.OLEDB.4.0;Data Source=<file>) opens <file> as a SQLite database through
// Mono.Data.Sqlite; an SQLOLEDB connection string goes to System.Data.SqlClient without its Provider.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.IO;
using System.Runtime.InteropServices;
using Mono.Data.Sqlite;

namespace ADODB
{
    public class Connection
    {
        internal DbConnection Db;
        internal bool IsJet;

        public string ConnectionString { get; set; } = "";
        public string Provider { get; set; } = "MSDASQL";
        public Properties Properties { get; } = new Properties();
        public int State => Db != null && Db.State == ConnectionState.Open ? 1 : 0;

        /// <summary>
        /// Options is never read, so an asynchronous open is not possible, unlike ADO, where
        /// adAsyncConnect makes Open return before the connection is made.
        /// </summary>
        public void Open(string ConnectionString = "", string UserID = "", string Password = "", int Options = -1)
        {
            if (State != 0) throw Errors.ObjectOpen();
            if (!string.IsNullOrEmpty(ConnectionString)) this.ConnectionString = ConnectionString;
            var b = new DbConnectionStringBuilder { ConnectionString = this.ConnectionString ?? "" };
            foreach (var p in Properties.Items)
                if (p.Value != null && !(p.Value is DBNull)) b[p.Name] = Convert.ToString(p.Value);
            if (!string.IsNullOrEmpty(UserID)) b["User ID"] = UserID;
            if (!string.IsNullOrEmpty(Password)) b["Password"] = Password;
            string provider = b.TryGetValue("Provider", out var pv) ? Convert.ToString(pv) : Provider;
            b.Remove("Provider");

            if (provider.StartsWith("Microsoft.Jet", StringComparison.OrdinalIgnoreCase) ||
                provider.StartsWith("Microsoft.ACE", StringComparison.OrdinalIgnoreCase))
            {
                // The Jet database password has no counterpart in SQLite and is not passed on.
                string file = b.TryGetValue("Data Source", out var ds) ? Convert.ToString(ds) : "";
                if (Path.DirectorySeparatorChar == '/') file = file.Replace('\\', '/');
                if (!File.Exists(file))
                    throw new COMException("Could not find file '" + file + "'.", unchecked((int)0x80004005));
                var s = new DbConnectionStringBuilder { ["Data Source"] = file, ["FailIfMissing"] = "True" };
                Db = new SqliteConnection(s.ConnectionString);
                IsJet = true;
            }
            else if (provider.StartsWith("SQLOLEDB", StringComparison.OrdinalIgnoreCase) ||
                     provider.StartsWith("SQLNCLI", StringComparison.OrdinalIgnoreCase) ||
                     provider.StartsWith("MSOLEDBSQL", StringComparison.OrdinalIgnoreCase))
            {
                var s = new SqlConnectionStringBuilder();
                foreach (string key in b.Keys)
                {
                    try { s[key] = b[key]; }
                    catch (ArgumentException) { } // OLE DB-only keywords that SqlClient does not know
                }
                Db = new SqlConnection(s.ConnectionString);
                IsJet = false;
            }
            else
            {
                // Any provider but Jet, ACE or the SQL Server ones ends here, and that includes
                // the default MSDASQL when the string names no provider. ADO would instead load
                // whichever OLE DB provider is installed.
                throw new COMException("Provider cannot be found. It may not be properly installed.", unchecked((int)0x800A0E7A));
            }
            Provider = provider;
            try { Db.Open(); }
            catch { Db.Dispose(); Db = null; throw; }
        }

        public void Close()
        {
            if (State == 0) throw Errors.ObjectClosed();
            Db.Close();
            Db.Dispose();
            Db = null;
        }

        /// <summary>
        /// Only the command text is taken here. ADO's Execute also has RecordsAffected and Options
        /// arguments, which this stub lacks.
        /// </summary>
        public Recordset Execute(string CommandText)
        {
            var cmd = new Command { ActiveConnection = this, CommandText = CommandText };
            return cmd.Execute();
        }

        /// <summary>Builds an ADO.NET command for the given ADO text and positional parameters.</summary>
        internal DbCommand CreateCommand(string sql, IList<object> values)
        {
            if (State == 0) throw Errors.NoConnection();
            if (IsJet) sql = JetSql.Translate(sql);
            var cmd = Db.CreateCommand();
            cmd.CommandText = JetSql.NameMarkers(sql, values?.Count ?? 0);
            if (values != null)
                for (int i = 0; i < values.Count; i++) AddParameter(cmd, "@p" + i, values[i]);
            return cmd;
        }

        internal void AddParameter(DbCommand cmd, string name, object value)
        {
            var p = cmd.CreateParameter();
            p.ParameterName = name;
            if (value == null) value = DBNull.Value;
            // Dates go to SQLite as ISO text, the form that compares and sorts as dates.
            if (IsJet && value is DateTime d) value = d.ToString("yyyy-MM-dd HH:mm:ss");
            p.Value = value;
            cmd.Parameters.Add(p);
        }
    }

    public class Properties
    {
        internal readonly List<Property> Items = new List<Property>();

        public Property this[object Index]
        {
            get
            {
                if (Index is int i) return Items[i];
                string name = Convert.ToString(Index);
                var p = Items.Find(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
                // A name not yet in the collection adds a new empty Property here, whereas ADO
                // raises an item-not-found error for a property the provider does not define.
                if (p == null) { p = new Property(name); Items.Add(p); }
                return p;
            }
        }

        public int Count => Items.Count;
    }

    public class Property
    {
        internal Property(string name) { Name = name; }
        public string Name { get; }
        public object Value { get; set; }
    }

    internal static class Errors
    {
        internal static COMException NoCurrentRecord() => new COMException(
            "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.", unchecked((int)0x800A0BCD));
        internal static COMException ItemNotFound() => new COMException(
            "Item cannot be found in the collection corresponding to the requested name or ordinal.", unchecked((int)0x800A0CC1));
        internal static COMException ObjectClosed() => new COMException(
            "Operation is not allowed when the object is closed.", unchecked((int)0x800A0E78));
        internal static COMException ObjectOpen() => new COMException(
            "Operation is not allowed when the object is open.", unchecked((int)0x800A0E79));
        internal static COMException NoConnection() => new COMException(
            "The connection cannot be used to perform this operation. It is either closed or invalid in this context.", unchecked((int)0x800A0E7D));
        internal static COMException NotUpdatable() => new COMException(
            "Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.", unchecked((int)0x800A0CB3));
        internal static COMException RowNotFound() => new COMException(
            "Row cannot be located for updating. Some values may have been changed since it was last read.", unchecked((int)0x80040E38));
    }
}
