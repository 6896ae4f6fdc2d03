/*
 * Copies rows from a source into parameter lists for a cache table. The constructor reads the
 * cache table's column layout with a schema-only query. Each later ReadResultSet or ReadDataReader
 * call matches source columns to that layout by name, converts and optionally truncates the
 * values, stores each one on its ColumnDefinition, and rebuilds the CacheParameter list and a text
 * log of the values. The source-to-cache column map is built by the first read and reused by every
 * later read, so all sources fed to one instance must give their columns in the same order.
 * GetParameters, GetValues and GetValueLog then expose the latest row.
 */
using EvdeFen.Sql;
using System;
using System.Collections.Concurrent;
using System.Data;
using System.Data.Common;

namespace OAuthClient
{
    internal class DataReplicator
    {
        /// <summary>
        /// Cache table columns in schema order; each ColumnDefinition also holds the value from the
        /// latest read.
        /// </summary>
        private ParameterList<DataReplicator.ColumnDefinition> columns;

        private CacheDataAccess dataAccess;

        /// <summary>
        /// When true, TruncateValue cuts over-long strings to the column size; when false, it only
        /// warns.
        /// </summary>
        private bool truncate;

        private ParameterList<CacheParameter> parameters;

        private EvdeFen.Sql.SqlTable table;

        /// <summary>
        /// Indexed by source column position; each entry is the index of the matching entry in
        /// columns, or -1 when nothing matches. It stays null until the first read that has a
        /// source.
        /// </summary>
        private int[] columnMap;

        private bool replaceInvalidDates;

        /// <summary>
        /// Rebuilt at the start of each read; GetValueLog reads it, so GetValueLog needs at least
        /// one prior read.
        /// </summary>
        private SchemaXmlBuilder valueLog;

        /// <summary>
        /// Names of columns already warned about in TruncateValue, so each column is warned about
        /// at most once per instance.
        /// </summary>
        private CacheDictionary<string, int> truncatedColumns = null;

        public DataReplicator(CacheDataAccess access, EvdeFen.Sql.SqlTable sourceTable)
        {
            this.truncate = access.GetOptions().a();
            this.replaceInvalidDates = (access.GetOptions().G() || OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.ReplicationReplaceInvalidDatesWithNull));
            this.dataAccess = access;
            this.table = sourceTable;
            this.truncatedColumns = new CacheDictionary<string, int>();
            // LoadColumns runs only here, so the column list is never reloaded and changes to the
            // cache table after construction are not seen.
            LoadColumns();
        }

        private void LoadColumns()
        {
            this.columns = new ParameterList<DataReplicator.ColumnDefinition>();
            bool flag = false;
            this.parameters = new ParameterList<CacheParameter>();
            // With no table passed to the constructor, the data access object's current table is
            // used.
            if (this.table == null)
            {
                this.table = this.dataAccess.GetCurrentTable();
            }
            if (this.dataAccess != null && this.table != null)
            {
                IDataReader idataReader = null;
                try
                {
                    flag = this.dataAccess.GetCacheConnection().d();
                    // When d() returns true, r() is called before the query and v() in the finally
                    // block after it, with any error from v() ignored.
                    if (flag)
                    {
                        this.dataAccess.GetCacheConnection().r();
                    }
                    // The always-false condition returns no rows, and SchemaOnly asks only for
                    // column metadata.
                    string text = "SELECT * FROM " + this.dataAccess.GetCacheConnection().UU(this.table) + " WHERE 0=1";
                    idataReader = this.dataAccess.ExecuteReaderInternal(text, CommandBehavior.SchemaOnly, null, 4);
                    int fieldCount = idataReader.FieldCount;
                    DataTable schemaTable = idataReader.GetSchemaTable();
                    // Each schema row gives one column: its name, its CLR type mapped to a DbType
                    // (stored both as a DbType and as its int code), the type's short name and its
                    // ColumnSize.
                    for (int i = 0; i < fieldCount; i++)
                    {
                        string text2 = schemaTable.Rows[i]["ColumnName"] as string;
                        Type type = (Type)schemaTable.Rows[i]["DataType"];
                        System.Data.DbType dbType = ConnectionHelpers.ToDbType(type);
                        string typeName = type.Name;
                        int size = (int)schemaTable.Rows[i]["ColumnSize"];
                        int typeCode = (int)dbType;
                        DataReplicator.ColumnDefinition item = new DataReplicator.ColumnDefinition(text2, typeCode, size, null);
                        item.SetTypeName(typeName);
                        item.SetDbType(dbType);
                        this.columns.Add(item);
                    }
                }
                finally
                {
                    if (idataReader != null)
                    {
                        idataReader.Close();
                    }
                    if (flag)
                    {
                        try
                        {
                            this.dataAccess.GetCacheConnection().v();
                        }
                        catch
                        {
                        }
                    }
                }
            }
        }

        public ParameterList<CacheParameter> GetParameters()
        {
            return this.parameters;
        }

        public DataReplicator.ColumnDefinition GetColumn(int index)
        {
            return this.columns.Get(index);
        }

        public int GetColumnCount()
        {
            return this.columns.Count();
        }

        public void ReadResultSet(EvdeFen.Sql.IResultSet resultSet)
        {
            this.Read(resultSet, null);
        }

        public void ReadDataReader(IDataReader reader)
        {
            this.Read(null, reader);
        }

        /// <summary>
        /// Takes one source: a result set, or a reader that is still open. With neither, the
        /// parameters and column values from the previous read stay as they were and the value log
        /// is empty. Both ReadResultSet and ReadDataReader funnel here.
        /// </summary>
        private void Read(EvdeFen.Sql.IResultSet resultSet, IDataReader reader)
        {
            this.valueLog = new SchemaXmlBuilder();
            if (resultSet != null || (reader != null && !reader.IsClosed))
            {
                this.parameters.Clear();
                // Field counts and names for a reader go through the 1-based static helpers below.
                int num = (resultSet != null) ? ResultSetHelper.GetColumnCount(resultSet) : DataReplicator.CountFields(reader);
                System.Data.DbType dbType = System.Data.DbType.String;
                // Example: cache columns [ID, Name, Price] and source columns [name, id] give
                // columnMap [1, 0]. ID matches source 1, Name matches source 0, and Price matches
                // nothing. If two cache columns match one source name, the later one wins.
                if (this.columnMap == null)
                {
                    this.columnMap = new int[num];
                    for (int m = 0; m < num; m++)
                    {
                        this.columnMap[m] = -1;
                    }
                    int num2 = 0;
                    using (ItemEnumerator<DataReplicator.ColumnDefinition> enumerator = this.columns.GetItems())
                    {
                        while (enumerator.MoveNext())
                        {
                            DataReplicator.ColumnDefinition item = enumerator.Current;
                            for (int j = 0; j < num; j++)
                            {
                                string text = (resultSet == null) ? DataReplicator.GetFieldName(reader, j + 1) : resultSet.GetMetadata()[j].GetColumnAlias();
                                // Names are matched without regard to case. An unmatched source
                                // column keeps the entry -1 and is skipped.
                                if (item.GetName().ToLower().Equals(text.ToLower()))
                                {
                                    this.columnMap[j] = num2;
                                    break;
                                }
                            }
                            num2++;
                        }
                    }
                }
                ProviderBase provider = this.dataAccess.GetCacheConnection().k();
                for (int k = 0; k < this.columnMap.Length; k++)
                {
                    // A map built from a wider first source is cut off at this source's column
                    // count.
                    if (k >= num)
                    {
                        break;
                    }
                    if (this.columnMap[k] < 0)
                    {
                        // An unmatched source column sets no cache column, but its value keeps its
                        // place in the parameter list, which callers index by source column.
                        object unmatched = (resultSet != null) ? resultSet.GetValue(k) : DataReplicator.GetFieldValue(reader, k + 1);
                        if (unmatched is KeyGenerator)
                        {
                            unmatched = ((KeyGenerator)unmatched).hG();
                        }
                        this.parameters.Add(new CacheParameter(System.Data.DbType.Object, unmatched));
                        continue;
                    }
                    DataReplicator.ColumnDefinition column = this.columns.Get(this.columnMap[k]);
                    dbType = column.GetDbType();
                    object obj = "";
                    if (resultSet != null)
                    {
                        try
                        {
                            obj = resultSet.GetValue(k);
                            // KeyGenerator values are replaced by hG()'s result before conversion;
                            // the unmatched branch above does the same for both kinds of source.
                            if (obj is KeyGenerator)
                            {
                                obj = ((KeyGenerator)obj).hG();
                            }
                            // Only result-set values go through provider.hl with the column's
                            // DbType. On any failure the value is logged at level 1 and replaced
                            // by DBNull, so one bad value does not stop the row.
                            obj = provider.hl(obj, dbType);
                        }
                        catch (Exception)
                        {
                            this.dataAccess.Log(StringHelper.sQ("The value [{0}] for column [{1}] is not suitable for type: [{2}].", new string[]
                            {
                                (string)resultSet.GetValue(k, 16),
                                column.GetName(),
                                resultSet.GetMetadata()[k].GetDataTypeName()
                            }), 1);
                            obj = System.DBNull.Value;
                        }
                    }
                    // Reader values are used as read, with no conversion and no KeyGenerator
                    // unwrapping.
                    object value = (resultSet != null) ? obj : DataReplicator.GetFieldValue(reader, k + 1);
                    value = this.TruncateValue(column, value);
                    column.SetValue(value);
                    // The parameter carries the cache column's DbType, while unmatched columns
                    // above use DbType.Object.
                    this.parameters.Add(new CacheParameter(dbType, value));
                    // Entries are comma-separated, and DataType in each entry is the DbType's int
                    // code, not its name.
                    if (this.valueLog.Length() > 0)
                    {
                        this.valueLog.Append(", ");
                    }
                    this.valueLog.Append(MessageFormatter.Format("[Parameter Column:{0}, DataType:{1}, Value:{2}]", new object[]
                    {
                        column.GetName(),
                        column.GetTypeCode(),
                        value
                    }));
                }
            }
        }

        public string GetValueLog()
        {
            return this.valueLog.ToString();
        }

        /// <summary>
        /// Applies only when the column is a string type, the value is non-null, the provider's
        /// KE() returns true, and the text is longer than GetSize(). Example: size 10 and a
        /// 15-character value give its first 10 characters when truncate is set; otherwise the
        /// value passes unchanged.
        /// </summary>
        private object TruncateValue(DataReplicator.ColumnDefinition column, object value)
        {
            object result;
            if (this.IsStringType(column.GetDbType()) && value != null && this.dataAccess.GetCacheConnection().k().KE() && value.ToString().Length > column.GetSize())
            {
                value = (this.truncate ? value.ToString().Substring(0, column.GetSize()) : value);
                // The warning is logged at level 3 once per column name; the length logged and
                // stored is that of the value after any truncation.
                if (!this.truncatedColumns.ContainsKey(column.GetName()))
                {
                    this.dataAccess.Log("Warning: The size of data for the column '" +
    column.GetName() + "' with size '" + value.ToString().Length +
    "' is too large for this column and " + ((this.truncate) ?
    "is" : "may be") + " truncated.'", 3);
                    this.truncatedColumns.Put(column.GetName(), value.ToString().Length);
                }
            }
            result = value;
            return result;
        }

        private bool IsStringType(System.Data.DbType type)
        {
            bool result;
            if (type != System.Data.DbType.AnsiString && type != System.Data.DbType.AnsiStringFixedLength && type != System.Data.DbType.String && type != System.Data.DbType.StringFixedLength)
            {
                result = false;
            }
            else
            {
                result = true;
            }
            return result;
        }

        /// <summary>
        /// Runs commandText on a new command with no parameters and returns the open reader; the
        /// caller must close it.
        /// </summary>
        public static DbDataReader ExecuteReader(DbConnection connection, string commandText)
        {
            DbCommand dbCommand = connection.CreateCommand();
            dbCommand.CommandText = commandText;
            return dbCommand.ExecuteReader();
        }

        public object[] GetAllValues()
        {
            return this.GetValues(-1);
        }

        /// <summary>
        /// A count of -1 means all. With a column map, values come out in source-column order with
        /// null where a source column has no match; without one, they come out in cache-column
        /// order. A count larger than the available columns leaves trailing nulls. Example:
        /// columnMap [1, -1, 0] with count -1 gives [value of column 1, null, value of column 0].
        /// </summary>
        public object[] GetValues(int count)
        {
            if (this.columns == null)
            {
                return null;
            }
            // This array is kept only when no map exists; with a map it is reallocated below.
            object[] array = new object[(count == -1) ? this.columns.Count() : count];
            int num = 0;
            object[] result;
            if (this.columnMap != null)
            {
                // In this branch mapped columns are written in source order, up to the count.
                array = new object[(count == -1) ? this.columnMap.Length : count];
                int[] array2 = this.columnMap;
                for (int i = 0; i < array2.Length; i++)
                {
                    int index = array2[i];
                    array[num++] = (index < 0) ? null : this.columns.Get(index).GetValue();
                    if (count != -1 && num >= count)
                    {
                        break;
                    }
                }
                result = array;
            }
            else
            {
                using (ItemEnumerator<DataReplicator.ColumnDefinition> enumerator = this.columns.GetItems())
                {
                    while (enumerator.MoveNext())
                    {
                        DataReplicator.ColumnDefinition item = enumerator.Current;
                        array[num++] = item.GetValue();
                        if (count != -1 && num >= count)
                        {
                            break;
                        }
                    }
                }
                result = array;
            }
            return result;
        }

        /// <summary>
        /// Ordinals here are 1-based and are shifted down before indexing the reader, so callers
        /// pass j + 1.
        /// </summary>
        public static object GetFieldValue(IDataReader reader, int ordinal)
        {
            ordinal--;
            return reader[ordinal];
        }

        public static string GetFieldName(IDataReader reader, int ordinal)
        {
            ordinal--;
            return reader.GetName(ordinal);
        }

        public static int CountFields(IDataReader reader)
        {
            return reader.FieldCount;
        }

        /// <summary>
        /// Holds one cache column's schema facts from LoadColumns plus the value set by the latest
        /// read; typeCode is the int form of the DbType.
        /// </summary>
        public sealed class ColumnDefinition
        {
            private string name;

            private int typeCode;

            private int size;

            private object value;

            private string typeName;

            private System.Data.DbType dbType;

            public string GetTypeName()
            {
                return this.typeName;
            }

            public void SetTypeName(string typeName)
            {
                this.typeName = typeName;
            }

            public System.Data.DbType GetDbType()
            {
                return this.dbType;
            }

            public void SetDbType(System.Data.DbType dbType)
            {
                this.dbType = dbType;
            }

            public string GetName()
            {
                return this.name;
            }

            public int GetTypeCode()
            {
                return this.typeCode;
            }

            public int GetSize()
            {
                return this.size;
            }

            public object GetValue()
            {
                return this.value;
            }

            public void SetValue(object value)
            {
                this.value = value;
            }

            public ColumnDefinition(string name, int typeCode, int size, object value)
            {
                this.name = name;
                this.typeCode = typeCode;
                this.size = size;
                this.value = value;
            }
        }
    }
}
