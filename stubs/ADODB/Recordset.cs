// Stand-in for the COM ADO library (ADODB): Recordset, Fields and Field over ADO.NET. The rows of
// the query are read on Open; with a keyset/dynamic cursor and optimistic locking, field edits are
// written back by Update (by SQLite rowid, or on SqlClient by identity column or all original values),
// and AddNew + Update inserts a row. Moving off an edited row saves it, as ADO does.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace ADODB
{
    public class Recordset
    {
        const string RowidColumn = "__adodb_rowid";

        Connection conn;
        LockTypeEnum lockType;
        internal List<string> Names = new List<string>();
        List<Type> types = new List<Type>();
        List<object[]> rows = new List<object[]>();
        List<object[]> originals = new List<object[]>();
        List<object> rowids = new List<object>();
        List<int> keyColumns = new List<int>();
        string table;
        bool open, isNew;
        bool[] dirty;
        int pos;

        public Recordset() { Fields = new Fields(this); }

        public Fields Fields { get; }
        public Field this[object Index] => Fields[Index];
        public int State => open ? 1 : 0;

        public bool EOF { get { RequireOpen(); return pos >= rows.Count; } }
        public bool BOF { get { RequireOpen(); return pos < 0 || rows.Count == 0; } }

        /// <summary>
        /// CursorType and Options are never read: every cursor here is a snapshot loaded on Open.
        /// So a forward-only recordset still allows MovePrevious, and a keyset or dynamic one never
        /// shows other users' changes, unlike ADO.
        /// </summary>
        public void Open(object Source = null, object ActiveConnection = null, CursorTypeEnum CursorType = CursorTypeEnum.adOpenUnspecified,
                         LockTypeEnum LockType = LockTypeEnum.adLockUnspecified, int Options = -1)
        {
            if (open) throw Errors.ObjectOpen();
            string sql;
            List<object> values = null;
            if (Source is Command cmd)
            {
                sql = cmd.CommandText;
                values = cmd.Parameters.Values();
                if (ActiveConnection == null) ActiveConnection = cmd.ActiveConnection;
            }
            else sql = Convert.ToString(Source);

            if (ActiveConnection is string cs)
            {
                var c = new Connection();
                c.Open(cs);
                ActiveConnection = c;
            }
            conn = ActiveConnection as Connection;
            if (conn == null || conn.State == 0) throw Errors.NoConnection();
            lockType = LockType == LockTypeEnum.adLockUnspecified ? LockTypeEnum.adLockReadOnly : LockType;
            table = lockType == LockTypeEnum.adLockReadOnly ? null : UpdatableTable(sql);
            bool loaded = false;
            if (conn.IsJet && table != null)
            {
                // The SQLite rowid identifies each row for Update.
                string withRowid = Regex.Replace(sql, @"^\s*SELECT\s+", m => m.Value + table + ".rowid AS " + RowidColumn + ", ",
                    RegexOptions.IgnoreCase);
                try { Load(withRowid, values); loaded = true; }
                catch (DbException) { }
            }
            if (!loaded) Load(sql, values);
            open = true;
            pos = 0;
            isNew = false;
            dirty = new bool[Names.Count];
        }

        void Load(string sql, List<object> values)
        {
            Names.Clear(); types.Clear(); rows.Clear(); originals.Clear(); rowids.Clear(); keyColumns.Clear();
            using (var cmd = conn.CreateCommand(sql, values))
            using (var r = cmd.ExecuteReader())
            {
                int rowidAt = -1;
                for (int i = 0; i < r.FieldCount; i++)
                {
                    if (r.GetName(i) == RowidColumn) { rowidAt = i; continue; }
                    Names.Add(r.GetName(i));
                    types.Add(r.GetFieldType(i));
                }
                if (!conn.IsJet && table != null) FindKeys(r);
                while (r.Read())
                {
                    var row = new object[Names.Count];
                    for (int i = 0, k = 0; i < r.FieldCount; i++)
                    {
                        if (i == rowidAt) { rowids.Add(r.GetValue(i)); continue; }
                        object v;
                        try { v = r.GetValue(i); }
                        catch (FormatException) { v = r.GetString(i); } // text that SQLite's declared type cannot parse
                        row[k++] = v;
                    }
                    rows.Add(row);
                    originals.Add((object[])row.Clone());
                }
                if (rowidAt < 0 && conn.IsJet) table = null;
            }
        }

        void FindKeys(DbDataReader r)
        {
            DataTable schema;
            try { schema = r.GetSchemaTable(); } catch (Exception) { return; }
            if (schema == null) return;
            foreach (DataRow s in schema.Rows)
            {
                bool key = schema.Columns.Contains("IsKey") && s["IsKey"] is bool k && k;
                bool identity = schema.Columns.Contains("IsIdentity") && s["IsIdentity"] is bool id && id;
                int at = Names.FindIndex(n => string.Equals(n, Convert.ToString(s["ColumnName"]), StringComparison.OrdinalIgnoreCase));
                if ((key || identity) && at >= 0) keyColumns.Add(at);
            }
        }

        /// <summary>The table of a plain single-table SELECT, or null when the query cannot be written back.</summary>
        static string UpdatableTable(string sql)
        {
            // Joins, DISTINCT, TOP, aggregates, GROUP BY and UNION all make the recordset
            // read-only here, while ADO can write back through some joined queries.
            var m = Regex.Match(sql ?? "", @"^\s*SELECT\s+(?!DISTINCT\b|TOP\b)(?<cols>.+?)\s+FROM\s+(?<t>\[[^\]]+\]|\w+)(?<rest>.*)$",
                RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (!m.Success) return null;
            string rest = m.Groups["rest"].Value;
            if (!Regex.IsMatch(rest, @"^\s*(WHERE\b|ORDER\b|;|$)", RegexOptions.IgnoreCase)) return null; // joins, aliases, lists
            if (Regex.IsMatch(rest, @"\b(GROUP\s+BY|UNION)\b", RegexOptions.IgnoreCase)) return null;
            if (Regex.IsMatch(m.Groups["cols"].Value, @"\b(COUNT|SUM|MIN|MAX|AVG)\s*\(", RegexOptions.IgnoreCase)) return null;
            return m.Groups["t"].Value;
        }

        /// <summary>
        /// Pending edits and an unsaved AddNew row are dropped here without error. ADO raises an
        /// error when Close is called during an edit in immediate update mode.
        /// </summary>
        public void Close()
        {
            RequireOpen();
            open = false;
            isNew = false;
            rows.Clear(); originals.Clear(); rowids.Clear();
        }

        public void MoveFirst()
        {
            RequireOpen();
            SavePending();
            if (rows.Count == 0) throw Errors.NoCurrentRecord();
            pos = 0;
        }

        public void MoveNext()
        {
            RequireOpen();
            SavePending();
            if (pos >= rows.Count) throw Errors.NoCurrentRecord();
            pos++;
        }

        public void MovePrevious()
        {
            RequireOpen();
            SavePending();
            if (pos < 0 || rows.Count == 0) throw Errors.NoCurrentRecord();
            pos--;
        }

        /// <summary>ADO Find: one criterion "column op value" (=, &lt;&gt;, &lt;, &gt;, &lt;=, &gt;=, LIKE); lands on EOF (BOF backward) when no row fits.</summary>
        public void Find(string Criteria, int SkipRecords = 0, SearchDirectionEnum SearchDirection = SearchDirectionEnum.adSearchForward, object Start = null)
        {
            // Start is never read, so Find always begins at the current row, where ADO would begin
            // at the bookmark Start names.
            RequireOpen();
            SavePending();
            var m = Regex.Match(Criteria ?? "", @"^\s*\[?(?<c>[\w ]+?)\]?\s*(?<op><=|>=|<>|=|<|>|\bLIKE\b)\s*(?<v>.+?)\s*$", RegexOptions.IgnoreCase);
            if (!m.Success) throw new ArgumentException("Arguments are of the wrong type, are out of acceptable range, or are in conflict with one another.");
            int col = Fields.IndexOf(m.Groups["c"].Value);
            string op = m.Groups["op"].Value.ToUpperInvariant();
            string literal = m.Groups["v"].Value;
            object target;
            if (literal.Length >= 2 && (literal[0] == '\'' || literal[0] == '#') && literal[literal.Length - 1] == literal[0])
                target = literal.Substring(1, literal.Length - 2).Replace("''", "'");
            else target = literal;

            int step = SearchDirection == SearchDirectionEnum.adSearchBackward ? -1 : 1;
            int i = Math.Max(0, Math.Min(pos, rows.Count - 1)) + SkipRecords * step;
            for (; i >= 0 && i < rows.Count; i += step)
                if (Matches(rows[i][col], op, target)) { pos = i; return; }
            pos = step > 0 ? rows.Count : -1;
        }

        static bool Matches(object value, string op, object target)
        {
            if (value == null || value is DBNull) return false;
            string t = Convert.ToString(target, CultureInfo.InvariantCulture);
            if (op == "LIKE")
            {
                string pattern = "^" + Regex.Escape(t).Replace(@"\*", ".*").Replace("%", ".*").Replace(@"\?", ".").Replace("_", ".") + "$";
                return Regex.IsMatch(Convert.ToString(value), pattern, RegexOptions.IgnoreCase);
            }
            int c;
            if (value is DateTime dv && DateTime.TryParse(t, CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.None, out var dt))
                c = dv.CompareTo(dt);
            else if (value is IConvertible && !(value is string) && double.TryParse(t, NumberStyles.Any, CultureInfo.InvariantCulture, out var dbl))
                c = Convert.ToDouble(value).CompareTo(dbl);
            else if (value is bool b && bool.TryParse(t, out var bt))
                c = b.CompareTo(bt);
            else
                c = string.Compare(Convert.ToString(value), t, StringComparison.OrdinalIgnoreCase);
            switch (op)
            {
                case "=": return c == 0;
                case "<>": return c != 0;
                case "<": return c < 0;
                case ">": return c > 0;
                case "<=": return c <= 0;
                default: return c >= 0;
            }
        }

        /// <summary>
        /// AddNew here takes no FieldList or Values arguments, which ADO accepts to fill and save
        /// the new row in one call.
        /// </summary>
        public void AddNew()
        {
            RequireOpen();
            if (table == null) throw Errors.NotUpdatable();
            SavePending();
            var row = new object[Names.Count];
            for (int i = 0; i < row.Length; i++) row[i] = DBNull.Value;
            rows.Add(row);
            originals.Add((object[])row.Clone());
            rowids.Add(null);
            pos = rows.Count - 1;
            isNew = true;
            dirty = new bool[Names.Count];
        }

        /// <summary>
        /// Update likewise takes no Fields or Values arguments, whereas ADO's Update can set and
        /// save fields in the same call.
        /// </summary>
        public void Update()
        {
            RequireOpen();
            if (pos < 0 || pos >= rows.Count) throw Errors.NoCurrentRecord();
            if (table == null) throw Errors.NotUpdatable();
            if (lockType == LockTypeEnum.adLockBatchOptimistic)
            {
                // Batch mode keeps the change in the recordset until UpdateBatch, which the program never calls.
                isNew = false;
                dirty = new bool[Names.Count];
                return;
            }
            var row = rows[pos];
            var changed = Enumerable.Range(0, Names.Count).Where(i => dirty[i]).ToList();
            if (isNew) Insert(row, changed);
            else if (changed.Count > 0) WriteBack(row, changed);
            originals[pos] = (object[])row.Clone();
            isNew = false;
            dirty = new bool[Names.Count];
        }

        public EditModeEnum EditMode
        {
            get
            {
                RequireOpen();
                if (isNew) return EditModeEnum.adEditAdd;
                return dirty != null && dirty.Any(d => d) ? EditModeEnum.adEditInProgress : EditModeEnum.adEditNone;
            }
        }

        public void CancelUpdate()
        {
            RequireOpen();
            if (isNew)
            {
                rows.RemoveAt(pos); originals.RemoveAt(pos); rowids.RemoveAt(pos);
                pos = rows.Count - 1;
            }
            else if (pos >= 0 && pos < rows.Count) rows[pos] = (object[])originals[pos].Clone();
            isNew = false;
            dirty = new bool[Names.Count];
        }

        void Insert(object[] row, List<int> changed)
        {
            var values = changed.Select(i => row[i]).ToList();
            string sql = changed.Count == 0
                ? "INSERT INTO " + table + " DEFAULT VALUES"
                : "INSERT INTO " + table + " (" + string.Join(", ", changed.Select(i => Quote(Names[i]))) + ") VALUES (" +
                  string.Join(", ", changed.Select(_ => "?")) + ")";
            using (var cmd = conn.CreateCommand(sql, values)) cmd.ExecuteNonQuery();
            if (!conn.IsJet) return;
            // Read the stored row back, so that defaults and the new key show in the recordset.
            using (var cmd = conn.CreateCommand("SELECT last_insert_rowid()", null)) rowids[pos] = cmd.ExecuteScalar();
            using (var cmd = conn.CreateCommand("SELECT * FROM " + table + " WHERE rowid = ?", new List<object> { rowids[pos] }))
            using (var r = cmd.ExecuteReader())
            {
                if (!r.Read()) return;
                for (int i = 0; i < r.FieldCount; i++)
                {
                    int at = Fields.Find(r.GetName(i));
                    if (at < 0) continue;
                    try { row[at] = r.GetValue(i); } catch (FormatException) { row[at] = r.GetString(i); }
                }
            }
        }

        void WriteBack(object[] row, List<int> changed)
        {
            var values = changed.Select(i => row[i]).ToList();
            var sb = new StringBuilder("UPDATE " + table + " SET ");
            sb.Append(string.Join(", ", changed.Select(i => Quote(Names[i]) + " = ?")));
            if (conn.IsJet)
            {
                sb.Append(" WHERE rowid = ?");
                values.Add(rowids[pos]);
            }
            else
            {
                // The identity/key columns when the server names them, else every original value (ADO's "all columns" criterion).
                var orig = originals[pos];
                var where = (keyColumns.Count > 0 ? keyColumns : Enumerable.Range(0, Names.Count).Where(i => !(orig[i] is byte[])).ToList())
                    .Select(i =>
                    {
                        if (orig[i] == null || orig[i] is DBNull) return Quote(Names[i]) + " IS NULL";
                        values.Add(orig[i]);
                        return Quote(Names[i]) + " = ?";
                    });
                sb.Append(" WHERE " + string.Join(" AND ", where));
            }
            using (var cmd = conn.CreateCommand(sb.ToString(), values))
                if (cmd.ExecuteNonQuery() == 0) throw Errors.RowNotFound();
        }

        static string Quote(string name) => "[" + name + "]";

        void SavePending()
        {
            if (isNew || (dirty != null && dirty.Any(d => d))) Update();
        }

        void RequireOpen()
        {
            if (!open) throw Errors.ObjectClosed();
        }

        internal object GetValue(int i)
        {
            RequireOpen();
            if (pos < 0 || pos >= rows.Count) throw Errors.NoCurrentRecord();
            return rows[pos][i];
        }

        internal void SetValue(int i, object value)
        {
            RequireOpen();
            if (pos < 0 || pos >= rows.Count) throw Errors.NoCurrentRecord();
            if (table == null) throw Errors.NotUpdatable();
            if (value == null) value = DBNull.Value;
            var type = types[i];
            if (!(value is DBNull) && type != null && type != typeof(object) && value.GetType() != type && value is IConvertible)
            {
                // A value that will not convert to the column's type is stored as it is, with no
                // error. ADO rejects such an assignment with an error.
                try { value = Convert.ChangeType(value, type, CultureInfo.CurrentCulture); }
                catch (Exception e) when (e is FormatException || e is InvalidCastException || e is OverflowException) { }
            }
            rows[pos][i] = value;
            dirty[i] = true;
        }
    }

    public class Fields : IEnumerable
    {
        readonly Recordset rs;
        internal Fields(Recordset rs) { this.rs = rs; }

        public int Count => rs.Names.Count;

        public Field this[object Index]
        {
            get
            {
                if (Index is string name) return new Field(rs, IndexOf(name));
                int i = Convert.ToInt32(Index);
                if (i < 0 || i >= rs.Names.Count) throw Errors.ItemNotFound();
                return new Field(rs, i);
            }
        }

        internal int Find(string name) => rs.Names.FindIndex(n => string.Equals(n, name, StringComparison.OrdinalIgnoreCase));

        internal int IndexOf(string name)
        {
            int i = Find(name);
            if (i < 0) throw Errors.ItemNotFound();
            return i;
        }

        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < rs.Names.Count; i++) yield return new Field(rs, i);
        }
    }

    /// <summary>
    /// Field exposes only Name and Value here. ADO's Field also has members such as Type,
    /// DefinedSize, OriginalValue and UnderlyingValue.
    /// </summary>
    public class Field
    {
        readonly Recordset rs;
        readonly int index;
        internal Field(Recordset rs, int index) { this.rs = rs; this.index = index; }

        public string Name => rs.Names[index];

        public object Value
        {
            get => rs.GetValue(index);
            set => rs.SetValue(index, value);
        }
    }
}
