/*
 * Answers SELECT queries against the sys_* metadata tables by reading catalogs, schemas, tables,
 * views, columns, keys, indexes, procedures, connection properties and query statistics from the
 * attached BaseDataConnection and turning them into ResultRow lists. SetConnection has to supply a
 * BaseDataConnection before ExecuteQuery runs, because every row builder reads the connection
 * field. ExecuteQuery takes filter values such as CatalogName, SchemaName and TableName out of the
 * WHERE clause through GetCriteriaValue. It then picks a row builder by table name, binds the
 * query's columns to the fixed layout that GetColumns returns, and wraps the rows in a
 * QueryResultSet. Column layouts, sys_sqlinfo rows and sys_options rows are built once into static
 * lists guarded by syncRoot and shared by every instance.
 */
using System;
using System.Data;
using EvdeFen.Sql;
namespace OAuthClient
{
  /// <summary>
  /// Serves the system metadata tables (sys_*) of a connection.
  /// </summary>
  internal partial class MetadataDataAccess : EvdeFen.Sql.ProxyIDataAccess, EvdeFen.Sql.IQueryEvaluation
  {
    /// <summary>
    /// Lazily built row caches for sys_sqlinfo and sys_options. GetSqlInfo and GetProviderOptions
    /// return these list objects themselves rather than new lists, so any caller that changes them
    /// changes what every later query sees.
    /// </summary>
    private static ParameterList<ResultRow> sqlInfoRows;
    private static ParameterList<ResultRow> optionRows;
    /// <summary>
    /// Per-table column layouts, each built on the first GetColumns request for that table. The
    /// catalog, schema and table arguments of that first call are baked into the cached ColumnInfo
    /// entries, and every later call reuses them whatever arguments it passes.
    /// </summary>
    private static ParameterList<EvdeFen.Sql.ColumnInfo> catalogColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> schemaColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> tablesViewsColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> tableColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> viewColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> tableColumnInfoColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> viewColumnInfoColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> procedureColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> procedureParameterColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> keyColumnColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> connectionPropertyColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> sqlInfoColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> queryStatsColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> identityColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> indexColumns;
    private static ParameterList<EvdeFen.Sql.ColumnInfo> optionColumns;
    /// <summary>
    /// Single lock for the lazy initialisation of all static caches above, so two threads can never
    /// build the same list at the same time.
    /// </summary>
    private static object syncRoot = new object();

    /// <summary>
    /// Connection that all List* builders query. It is only assigned when SetConnection receives a
    /// BaseDataConnection, and it stays null until then.
    /// </summary>
    private BaseDataConnection connection;

    /// <summary>
    /// Creates the metadata access without a proxied object.
    /// </summary>
    public MetadataDataAccess()
      : base(null)
    {
    }

    /// <summary>
    /// Sets the connection the metadata is read from.
    /// </summary>
    public override void SetConnection(EvdeFen.Sql.IDataConnection conn)
    {
      // Only a BaseDataConnection is stored here, since the row builders need its listing methods.
      // Any other connection type leaves the field unchanged but is still handed to the base
      // class.
      if (conn is BaseDataConnection) connection = (BaseDataConnection) conn;
      base.SetConnection(conn);
    }

    /// <summary>
    /// Determine whether or not the specified query can be executed by this application.
    /// </summary>
    /// <param name="query">The SQL query to be executed.</param>
    /// <returns>A value indicating the result of the evaluation.</returns>
    public EvdeFen.Sql.IQueryEvaluationResult CanExecute(EvdeFen.Sql.SQLQuery query)
    {
      // The query is not inspected: every query gets a Partial evaluation result, whatever table
      // it names.
      EvdeFen.Sql.IQueryEvaluationResult result = new PartialQueryResult(EvdeFen.Sql.ResultInfo.Partial);
      return result;
    }

    /// <summary>
    /// Retrieve the connection the metadata is read from.
    /// </summary>
    /// <returns>The connection.</returns>
    public EvdeFen.Sql.IDataConnection GetConnection()
    {
      // Returns the stored BaseDataConnection, which is null if SetConnection was never given one.
      return connection;
    }

    /// <summary>
    /// Maps a metadata table name, compared case-insensitively, to its fixed column layout. For
    /// example "SYS_Tables" reaches GetTableColumns with the table lowercased to "sys_tables". A
    /// name outside the list yields an empty array instead of an error. ExecuteQuery also calls
    /// this to build the column dictionary used for binding.
    /// </summary>
    public override EvdeFen.Sql.ColumnInfo[] GetColumns(string catalog, string schema, string table)
    {
      var t = table;
      ColumnInfoList cols2;
      if (StringHelper2.EqualsIgnoreCase(t, "sys_catalogs"))
      {
        cols2 = GetCatalogColumns();
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_schemas"))
      {
        cols2 = GetSchemaColumns(catalog);
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_tables"))
      {
        cols2 = GetTableColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_views"))
      {
        cols2 = GetViewColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_tablesviews"))
      {
        cols2 = GetTablesViewsColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_tablecolumns"))
      {
        cols2 = GetTableColumnInfoColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_viewcolumns"))
      {
        cols2 = GetViewColumnInfoColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_procedures"))
      {
        cols2 = GetProcedureColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_procedureparameters"))
      {
        cols2 = GetProcedureParameterColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_keycolumns"))
      {
        cols2 = GetKeyColumnColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_connection_props") || StringHelper2.EqualsIgnoreCase(t, "sys_connection_properties"))
      {
        cols2 = GetConnectionPropertyColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_sqlinfo"))
      {
        cols2 = GetSqlInfoColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_querystats"))
      {
        cols2 = GetQueryStatsColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_identity"))
      {
        cols2 = GetIdentityColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(table, "sys_indexes"))
      {
        cols2 = GetIndexColumns(catalog, schema, (t).ToLower());
      }
      else if (StringHelper2.EqualsIgnoreCase(t, "sys_options"))
      {
        cols2 = GetOptionColumns(catalog, schema, (t).ToLower());
      }
      else
      {
        // An unknown table gets an empty layout, so binding later finds no columns for it.
        cols2 = new ColumnInfoList(new ColumnInfo[0]);
      }
      // Returns the ColumnInfo array held by the freshly built ColumnInfoList. The static cache
      // list stays untouched.
      var retcols = cols2.GetItems();
      return retcols;
    }
    /// <summary>
    /// Runs a SELECT on one metadata table. Filter values come from the WHERE criteria, the table
    /// name chooses the row builder, and the query's column references are then bound against that
    /// table's fixed layout. Every table that no branch matches, and every rejected WHERE clause,
    /// produces an empty result set rather than an error.
    /// </summary>
    public override IResultSet ExecuteQuery(SQLQuery query, QueryParameterCollection parameters, int top)
    {
      var parser = query.GetQuery();
      // Anything other than a SELECT, such as an UPDATE on sys_tables, is rejected with a 400
      // error before any metadata is read.
      if (parser.GetSelect() == null)
      {
        throw SqlErrors.CreateExceptionWithMessage(400, CacheErrors.Format("Only SELECT queries can be executed on metadata tables."));
      }
      var select = parser.GetSelect();
      // Each value is null when the WHERE clause does not constrain that column (or compares it
      // with SQL NULL). A null value is passed to the connection, which then lists every catalog,
      // schema or table.
      var catalog = GetCriteriaValue(select, "CatalogName", parameters);
      var schema = GetCriteriaValue(select, "SchemaName", parameters);
      var table = GetCriteriaValue(select, "TableName", parameters);
      if (table == null)
        table = GetCriteriaValue(select, "TableName", parameters);
      // Row building runs when there is no WHERE clause, or when evaluating the whole clause gives
      // a non-null value that does not equal false. A clause that evaluates to false or to null
      // leaves rows null, so the connection is never called and the result is empty.
      var criteria = select.GetCriteria() == null ? null : select.GetCriteria().Evaluate();
      ParameterList<ResultRow> rows = null;
      if (select.GetCriteria() == null || (criteria != null && (!criteria.Equals(false))))
      {
        // Dispatch is case-insensitive on the FROM table name. Each branch fills rows from the
        // connection or from the static caches.
        if (StringHelper.EqualsIgnoreCase("sys_catalogs", select.GetTableName()))
        {
          rows = ListCatalogRows();
        }
        else if (StringHelper.EqualsIgnoreCase("sys_schemas", select.GetTableName()))
        {
          rows = this.ListSchemaRows(catalog);
        }
        else if (StringHelper.EqualsIgnoreCase("sys_tables", select.GetTableName()))
        {
          rows = ListTableRows(catalog, schema, table);
        }
        else if (StringHelper.EqualsIgnoreCase("sys_views", select.GetTableName()))
        {
          rows = ListViewRows(catalog, schema, table);
        }
        else if (StringHelper.EqualsIgnoreCase("sys_tablesviews", select.GetTableName()))
        {
          rows = ListTablesViewsRows(catalog, schema, table);
        }
        else if (StringHelper.EqualsIgnoreCase("sys_tablecolumns", select.GetTableName()))
        {
          // An IsKey = true criterion switches ListColumnRows to mode 3 (key columns only). A
          // missing or unparsable value falls back to false and mode 1 (all columns).
          var iskey = GetCriteriaValue(select, "IsKey", parameters);
          var k = StringHelper.ToBoolean(iskey, false);
          rows = this.ListColumnRows(catalog, schema, table, k ? 3 : 1);
        }
        else if (StringHelper.EqualsIgnoreCase("sys_viewcolumns", select.GetTableName()))
        {
          var iskey = GetCriteriaValue(select, "IsKey", parameters);
          var k = StringHelper.ToBoolean(iskey, false);
          // sys_viewcolumns is served by the same column listing as sys_tablecolumns, including
          // the IsKey switch between modes 3 and 1.
          rows = this.ListColumnRows(catalog, schema, table, k ? 3 : 1);
        }
        else if (StringHelper.EqualsIgnoreCase("sys_indexes", select.GetTableName()))
        {
          rows = ListIndexRows(catalog, schema, table);
        }
        else if (StringHelper.EqualsIgnoreCase("sys_procedures", select.GetTableName()))
        {
          catalog = GetCriteriaValue(select, "CatalogName", parameters);
          schema = GetCriteriaValue(select, "SchemaName", parameters);
          // Procedure listings are filtered by a ProcedureName criterion rather than TableName.
          var procname = GetCriteriaValue(select, "ProcedureName", parameters);
          rows = ListProcedureRows(catalog, schema, procname);
        }
        else if (StringHelper.EqualsIgnoreCase("sys_procedureparameters", select.GetTableName()))
        {
          catalog = GetCriteriaValue(select, "CatalogName", parameters);
          schema = GetCriteriaValue(select, "SchemaName", parameters);
          var procname = GetCriteriaValue(select, "ProcedureName", parameters);
          rows = ListProcedureParameterRows(catalog, schema, procname);
        }
        else if (StringHelper.EqualsIgnoreCase("sys_keycolumns", select.GetTableName()))
        {
          // IsForeignKey = true selects mode 4 (only columns with a foreign-key reference).
          // Otherwise mode 2 returns key columns plus one row per foreign-key reference.
          var iskey = GetCriteriaValue(select, "IsForeignKey", parameters);
          var k = StringHelper.ToBoolean(iskey, false);
          rows = this.ListColumnRows(catalog, schema, table, k ? 4 : 2);
        }
        else if (StringHelper.EqualsIgnoreCase("sys_connection_props", select.GetTableName()) || StringHelper.EqualsIgnoreCase("sys_connection_properties", select.GetTableName()))
        {
          {
            // Starts from the template table of known connection properties and fills in the Value
            // column for each property the connection currently reports.
            var c = FeatureFlags.CreateConnectionPropertyTable();
            var pnames2 = connection.ListConnectionPropertyNames();
            for (int i = 0; i < c.Count(); i++)
            {
              var cname = StringHelper.AsString(c.GetAt(i).GetValue("PropertyName"));
              // These three property names are skipped, so their Value column keeps whatever the
              // template row holds instead of the connection's current value.
              if (StringHelper2.EqualsIgnoreCase(cname, "RTK") || StringHelper2.EqualsIgnoreCase(cname, "OAuthClientId") || StringHelper2.EqualsIgnoreCase(cname, "OAuthClientSecret")) continue;
              if (pnames2.Contains(cname)) c.GetAt(i).SetValue("Value", connection.GetConnectionProperty(cname));
            }
            // A second pass appends one row for each connection property whose lowercased name
            // starts with "_persist_". Names containing any of the three excluded words are left
            // out.
            for (int i = 0; i < pnames2.Size(); i++)
            {
              // The name is lowercased before the prefix test, so "_PERSIST_Token" matches too.
              // Both the row and the GetConnectionProperty lookup then use the lowercased name.
              var cname = pnames2.ItemAt(i).ToLower();
              if (cname.StartsWith("_persist_"))
              {
                if (cname.Contains("rtk") || cname.Contains("oauthclientid") || cname.Contains("oauthclientsecret")) continue;
                // Ten positional values are appended in the order the template table's columns
                // expect. The property name is the first and last value, the current property
                // value is the eighth, and the category is "Session".
                var values = new ParameterList<string>();
                values.Add(cname);
                values.Add("This is a session property, used to save information about this connection.");
                values.Add("string");
                values.Add("");
                values.Add("");
                values.Add("Session");
                values.Add("false");
                values.Add(connection.GetConnectionProperty(cname));
                values.Add("True");
                values.Add(cname);
                c.AddRow(values.ToArray(), RowTableBuilder.DefaultRowMode);
              }
            }
            // Sorting happens after the session rows are appended, so they end up mixed in with
            // the template rows by the table's own sort order rather than trailing at the end.
            c.Sort();
            // The sorted table's inner row list becomes the result directly.
            rows = c.GetInnerList();
          }
        }
        else if (StringHelper.EqualsIgnoreCase("sys_sqlinfo", select.GetTableName()))
        {
          // sys_sqlinfo filters on the raw WHERE node itself instead of on named criteria values.
          // See GetSqlInfoRows for which conditions actually narrow the rows.
          rows = GetSqlInfoRows(select.GetCriteria());
        }
        else if (StringHelper.EqualsIgnoreCase("sys_querystats", select.GetTableName()))
        {
          var id = GetCriteriaValue(select, "Id", parameters);
          var connid = GetCriteriaValue(select, "ConnectionId", parameters);
          // Either filter may be null, and StatementCache.Find then receives null for that
          // argument.
          rows = this.ListQueryStatsRows(connid, id);
        }
        else if (StringHelper.EqualsIgnoreCase("sys_identity", select.GetTableName()))
        {
          rows = ListIdentityRows();
        }
        else if (StringHelper.EqualsIgnoreCase("sys_options", select.GetTableName()))
        {
          rows = GetOptionRows(select.GetCriteria());
        }
      }
      {
        // Binding runs whether or not rows were produced. The dictionary maps the lowercased FROM
        // table name to its layout from GetColumns. QueryColumnBinder resolves the query's column
        // references against it, and ColumnAliasVisitor then walks the select with the same
        // dictionary.
        var cols = new CacheDictionary<string, ColumnInfoList>();
        var tinfo = select.GetTable();
        // A select with no table, or a table with an empty name, skips binding entirely.
        if (tinfo != null && !StringHelper.IsNullOrEmpty(tinfo.GetName()))
        {
          var colinfos = GetColumns(tinfo.GetCatalog(), tinfo.GetSchema(), tinfo.GetName());
          if (!StringHelper.IsNullOrEmpty(select.GetTableName()))
            cols.Put(select.GetTableName().ToLower(), new ColumnInfoList(colinfos));
          var c = new QueryColumnBinder(connection);
          c.Bind(parser, cols);
          var cond2 = new ColumnAliasVisitor(connection, c, tinfo.GetCatalog(), tinfo.GetSchema(), tinfo.GetName(), cols);
          select.Accept(cond2);
        }
      }
      // A null row list, caused by a rejected WHERE or an unmatched table, is replaced by an empty
      // list so the result set is never built on null. The parent statement may be null when no
      // ancestor is a DataStatementBase.
      return new QueryResultSet(rows == null ? new ParameterList<ResultRow>() : rows, select, connection, this.GetParentStatement());
    }
    /// <summary>
    /// Retrieve information about the catalogs accessible in the data source.
    /// </summary>
    /// <returns>The list of catalogs.</returns>
    private ParameterList<ResultRow> ListCatalogRows()
    {
      string[] ret = null;
      try
      {
        // Any exception from the connection is rethrown as a CacheException that keeps only the
        // original message.
        ret = connection.ListCatalogs();
      }
      catch (System.Exception e)
      {
        throw new CacheException("GetSchemas", StringHelper.GetMessage(e));
      }

      ParameterList<ResultRow> output2 = new ParameterList<ResultRow>();
      // A null catalog array from the connection produces an empty list rather than an error.
      if (ret != null)
      {
        foreach (string c in ret)
        {
          ResultRow row = RowFactory.CreateRow();
          row.SetValue("CatalogName", c);
          output2.Add(row);
        }
      }
      return output2;
    }

    /// <summary>
    /// Retrieve information about the schemas that are accessible in the data source.
    /// </summary>
    /// <param name="catalog">The catalog whose schemas to retrieve. Pass a null reference to use any accessible catalog.</param>
    /// <returns>The list of schemas.</returns>
    private ParameterList<ResultRow> ListSchemaRows(string catalog)
    {
      SchemaInfo[] ret = null;
      try
      {
        // A null catalog asks the connection for schemas in any accessible catalog. Connection
        // failures are wrapped in a CacheException carrying the original message.
        ret = connection.GetSchemas(catalog);
      }
      catch (System.Exception e)
      {
        throw new CacheException("GetCatalogs", StringHelper.GetMessage(e));
      }

      ParameterList<ResultRow> output2 = new ParameterList<ResultRow>();
      // One row per SchemaInfo, holding only its catalog and schema names. A null array yields no
      // rows.
      if (ret != null)
      {
        foreach (SchemaInfo c in ret)
        {
          ResultRow row = RowFactory.CreateRow();
          row.SetValue("CatalogName", c.GetCatalogName());
          row.SetValue("SchemaName", c.GetSchemaName());
          output2.Add(row);
        }
      }
      return output2;
    }

    /// <summary>
    /// Retrieve information about the tables that are accessible in the data source.
    /// </summary>
    /// <param name="catalog">The catalog whose tables to retrieve.  Pass a null reference to use any accessible catalog.</param>
    /// <param name="schema">The schema whose tables to retrieve.  Pass a null reference to use any accessible schema.</param>
    /// <param name="table">The name of the table to retrieve.  Pass a null reference to use any accessible table.</param>
    /// <returns>The list of tables.</returns>
    private ParameterList<ResultRow> ListTableRows(string catalog, string schema, string table)
    {
      // Unlike the catalog and schema lists, connection exceptions here are not wrapped and reach
      // the caller unchanged. Each TableInfo becomes one five-column row with its remark stored as
      // Description.
      TableInfoList c = connection.ListTables(catalog, schema, table);
      ParameterList<ResultRow> output2 = new ParameterList<ResultRow>();
      for (int i = 0; i < c.Count(); i++)
      {
        ResultRow row = RowFactory.CreateRow();
        TableInfo t = c.GetTableInfoAt(i);
        row.SetValue("CatalogName", t.GetCatalogName());
        row.SetValue("SchemaName", t.GetSchemaName());
        row.SetValue("TableName", t.GetTableName());
        row.SetValue("TableType", t.GetTableType());
        row.SetValue("Description", t.GetRemark());
        output2.Add(row);
      }
      return output2;
    }

    /// <summary>
    /// Lists the results of the last operation, keyed by the table's key column.
    /// </summary>
    /// <returns></returns>
    private ParameterList<ResultRow> ListIdentityRows()
    {
      // The connection monitor's result context holds the rows of the last operation. Without a
      // context the result is simply empty.
      ResultContext b = connection.GetConnectionMonitor();
      ParameterList<ResultRow> output2 = new ParameterList<ResultRow>();
      if (b != null)
      {
        // The key column name is looked up once per call through GetKeyColumnName and is an empty
        // string when the table has no key or the lookup fails.
        string idfield = this.GetKeyColumnName(b.GetTable());
        if (b != null)
        {
          var cursor2 = b.GetTableResults();
          if (cursor2 != null)
          {
            foreach (ResultRow c in cursor2)
            {
              var row = RowFactory.CreateRow();
              // The Id value comes from the table's key column, falling back to a column literally
              // named "Id". For example, a table keyed on OrderId reads c.GetValue("OrderId"), and
              // a table with no key reads c.GetValue("Id").
              row.SetValue("Id", c.GetValue((StringHelper.IsNullOrEmpty(idfield)) ? "Id" : idfield));
              row.SetValue("Batch", c.GetValue("Batch"));
              row.SetValue("Operation", c.GetValue("Operation"));
              row.SetValue("Message", c.GetValue("Message"));
              output2.Add(row);
            }
          }
        }
      }
      return output2;
    }

    /// <summary>
    /// Lists the indexes.
    /// </summary>
    /// <param name="catalog">Catalog.</param>
    /// <param name="schema">Schema.</param>
    /// <param name="table">Table.</param>
    /// <returns></returns>
    private ParameterList<ResultRow> ListIndexRows(string catalog, string schema, string table)
    {
      IndexInfoList c = null;
      // There is no null check on the result, so the connection must return a list, possibly
      // empty, for any catalog, schema and table arguments.
      c = connection.ListIndexes(catalog, schema, table);
      ParameterList<ResultRow> output2 = new ParameterList<ResultRow>();
      for (int i = 0; i < c.Count(); i++)
      {
        ResultRow row = RowFactory.CreateRow();
        IndexInfo idx = c.GetIndexInfoAt(i);
        row.SetValue("CatalogName", idx.GetCatalogName());
        row.SetValue("SchemaName", idx.GetSchemaName());
        row.SetValue("TableName", idx.GetTableName());
        row.SetValue("IndexName", idx.GetIndexName());
        row.SetValue("ColumnName", idx.GetColumnName());
        // Boolean and numeric index properties are turned into strings by concatenation with ""
        // before being stored. SortOrder is stored as returned.
        row.SetValue("IsUnique", "" + idx.GetIsUnique());
        row.SetValue("IsPrimary", "" + idx.GetIsprimary());
        row.SetValue("Type", "" + idx.GetType());
        row.SetValue("SortOrder", idx.GetSortOrder());
        row.SetValue("OrdinalPosition", "" + idx.GetOrdinal());
        output2.Add(row);
      }
      return output2;
    }

    /// <summary>
    /// Get the key field in the specified table.
    /// </summary>
    /// <param name="t">Table to get details.</param>
    /// <returns></returns>
    private string GetKeyColumnName(SqlTable t)
    {
      // Returns the name of the first column whose IsKey flag is set, so a composite key
      // contributes only its first key column in the connection's column order. A null table, no
      // key column, or any exception from the connection yields "".
      string keycol = "";
      try
      {
        if (t != null)
        {
          var cols = connection.GetColumns(t.GetCatalog(), t.GetSchema(), t.GetName());
          foreach (ColumnInfo col in cols)
          {
            if (col.GetIsKey())
            {
              keycol = col.GetColumnName();
              break;
            }
          }
        }
      }
      catch (Exception)
      {
      }
      return keycol;
    }

    /// <summary>
    /// Lists the views.
    /// </summary>
    /// <param name="catalog">Catalog.</param>
    /// <param name="schema">Schema.</param>
    /// <param name="table">Table.</param>
    /// <returns></returns>
    private ParameterList<ResultRow> ListViewRows(string catalog, string schema, string table)
    {
      // Same shape as ListTableRows, but the TableInfo entries come from the connection's view
      // listing.
      TableInfoList c = connection.ListViews(catalog, schema, table);
      ParameterList<ResultRow> output2 = new ParameterList<ResultRow>();
      for (int i = 0; i < c.Count(); i++)
      {
        ResultRow row = RowFactory.CreateRow();
        TableInfo t = c.GetTableInfoAt(i);
        row.SetValue("CatalogName", t.GetCatalogName());
        row.SetValue("SchemaName", t.GetSchemaName());
        row.SetValue("TableName", t.GetTableName());
        row.SetValue("TableType", t.GetTableType());
        row.SetValue("Description", t.GetRemark());
        output2.Add(row);
      }
      return output2;
    }

    /// <summary>
    /// Lists the tables and views together.
    /// </summary>
    /// <param name="catalog">Catalog.</param>
    /// <param name="schema">Schema.</param>
    /// <param name="table">Table.</param>
    /// <returns></returns>
    private ParameterList<ResultRow> ListTablesViewsRows(string catalog, string schema, string table)
    {
      // Tables come first and views second. The combined list is sorted unless the SortTables
      // option is set to false, since that option defaults to true when unset.
      TableInfoList ttinfos = connection.ListTables(catalog, schema, table);
      TableInfoList vtinfos = connection.ListViews(catalog, schema, table);
      TableInfoList alltables = new TableInfoList();
      alltables.Append(ttinfos);
      alltables.Append(vtinfos);
      if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SortTables, true)) alltables.Sort();

      // Entries already emitted, as judged by ParameterList.Contains, are skipped. This keeps an
      // object reported both as a table and as a view from appearing twice when the lists compare
      // equal.
      ParameterList<TableInfo> tabs = new ParameterList<TableInfo>();
      ParameterList<ResultRow> output2 = new ParameterList<ResultRow>();
      for (int i = 0; i < alltables.Count(); i++)
      {
        ResultRow row = RowFactory.CreateRow();
        var t = alltables.GetTableInfoAt(i);
        if (!tabs.Contains(t))
        {
          row.SetValue("CatalogName", t.GetCatalogName());
          row.SetValue("SchemaName", t.GetSchemaName());
          row.SetValue("TableName", t.GetTableName());
          row.SetValue("TableType", t.GetTableType());
          row.SetValue("Description", t.GetRemark());
          output2.Add(row);
          tabs.Add(t);
        }
      }
      return output2;
    }

    /// <summary>
    /// Lists the columns, the key columns or the foreign keys.
    /// </summary>
    /// <param name="catalog">Catalog.</param>
    /// <param name="schema">Schema.</param>
    /// <param name="table">Table.</param>
    /// <param name="iskeys">1 all columns, 2 keys and foreign keys, 3 keys only, 4 foreign keys only.</param>
    /// <returns></returns>
    private ParameterList<ResultRow> ListColumnRows(string catalog, string schema, string table, int iskeys)
    {
      bool bcsch = OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportsMultipleSchemas);
      bool bcat = OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportsMultipleCatalogs);
      ColumnInfoList output = null;
      // Modes 2, 3 and 4 read from GetKeyColumns, and mode 1 from ListColumns. Modes 3 and 4 later
      // cast this list to ColumnReferenceSet, so the key-column listing has to return that type
      // for those modes.
      if (iskeys >= 2)
      {
        output = connection.GetKeyColumns(catalog, schema, table);
      }
      else
      {
        output = connection.ListColumns(catalog, schema, table);
      }
      // The PseudoColumns connection property is parsed for this table. Columns that carry an
      // IsPseudoColumn flag are kept only when this parsed list names them.
      string pseudoCols = connection.GetConnectionProperty("PseudoColumns");
      ParameterList<PseudoColumnInfo> pDefs = ColumnInfoFactory.ParsePseudoColumns(pseudoCols, table);
      ParameterList<ResultRow> output2 = new ParameterList<ResultRow>();
      for (int i = 0; i < output.Count(); i++)
      {
        ResultRow row = RowFactory.CreateRow();
        ColumnInfo c = output.GetColumn(i);
        var isPsuedoCol = StringHelper.ToBoolean(c.GetExtraInfo("IsPseudoColumn"), false);
        // Example: if the table reports a pseudo-column "Rank" but PseudoColumns does not list it
        // for this table, Rank produces no row in any mode. Ordinary columns are never dropped
        // here.
        if (isPsuedoCol && !ColumnInfoFactory.ContainsColumn(pDefs, c.GetColumnName())) continue;
        // Mode 3 keeps only positions where IsKeyAt is true, and mode 4 only positions that have a
        // column reference. Modes 1 and 2 skip no column at this point.
        if (iskeys == 3)
        {
          if (((ColumnReferenceSet)output).IsKeyAt(i) == false)
            continue;
        }
        else if (iskeys == 4)
        {
          if (((ColumnReferenceSet)output).HasColumnReference(i) == false)
            continue;
        }
        row.SetValue("CatalogName", c.GetCatalogName());
        row.SetValue("SchemaName", c.GetSchemaName());
        row.SetValue("TableName", c.GetTableName());
        row.SetValue("ColumnName", c.GetColumnName());
        row.SetValue("DataType", "" + c.GetDataType());
        row.SetValue("DataTypeName", c.GetDataTypeName());
        // Size, scale and precision of -1 mean "not set", and the corresponding cell is left out
        // of the row rather than written as "-1".
        if (c.GetColumnSize() > -1)
          row.SetValue("Length", "" + c.GetColumnSize());
        if (c.GetScale() > -1)
          row.SetValue("NumericScale", "" + c.GetScale());
        row.SetValue("IsNullable", "" + c.GetIsNullable());
        row.SetValue("Description", c.GetDescription());
        row.SetValue("Ordinal", "" + c.GetOrdinal());
        row.SetValue("IsAutoIncrement", "" + c.GetIsAutoIncrement());
        row.SetValue("IsGeneratedColumn", "" + c.GetIsDbGenerated());
        row.SetValue("IsReadOnly", "" + c.GetIsReadonly());
        row.SetValue("IsKey", "" + c.GetIsKey());
        if (c.GetPrecision() > -1)
          row.SetValue("NumericPrecision", "" + c.GetPrecision());
        row.SetValue("IsHidden", "" + c.GetIsHidden());

        //KeyCols
        if (iskeys == 3)
        {
          row.SetValue("IsKey", "true");
          row.SetValue("IsForeignKey", "false");
        }

        //Fkeys
        if (iskeys == 4 || iskeys == 2)
        {
          if (iskeys == 2 && c.GetIsKey())
          {
            row.SetValue("IsForeignKey", "false");
            output2.Add(row);
          }

          // The reference text is wrapped in parentheses and parsed as a SQL expression, so a
          // comma-separated reference becomes an expression list. For example "Customers.Id" is
          // parsed as "(Customers.Id)". Any parse failure becomes a CacheException reporting an
          // invalid reference.
          string refval = c.GetReference();
          if (!StringHelper.IsNullOrEmpty(refval))
          {
            refval = "(" + refval + ")";

            SqlTokenizer refval_tokenizer;
            SqlQueryStatement refval_sql;
            SqlExpression refval_expr;

            try
            {
              refval_tokenizer = new SqlTokenizer(refval);
              refval_sql = new SqlSelectStatement(null);
              refval_expr = ExpressionParser.ParseExpression(refval_tokenizer, refval_sql);
            }
            catch (System.Exception)
            {
              throw new CacheException("ParseReference", CacheErrors.Format("Reference value is invalid."));
            }
            SqlExpressionList exlist = null;
            if (refval_expr is SqlExpressionList)
            {
              exlist = (SqlExpressionList)refval_expr;
            }
            else
            {
              // A single expression is wrapped into a one-element list so both shapes go through
              // the same loop, which emits one foreign-key row per listed target.
              exlist = new SqlExpressionList(new SqlExpression[] { refval_expr });
            }

            var explist = exlist.GetExprList();

            foreach (SqlExpression exp in explist)
            {
              // Each target works on a copy of the base row, so the key-column row already added
              // in mode 2 keeps its IsKey and IsForeignKey values.
              var newrow = RowFactory.CopyRow(row);

              string fkName = "";
              string pkCatalog = "";
              string pkSchema = "";
              string pkTable = "";
              string pkColumn = "";

              // Two forms are understood. "name = Table.Column" takes the key name from the left
              // column and the target from the right. A bare "Table.Column" gives only the target.
              // In both forms a target without a table qualifier throws. Any other expression kind
              // leaves every target field empty.
              if (exp is SqlCriteria)
              {
                var l = ((SqlCriteria)exp).GetLeft();
                if (l is SqlGeneralColumn) fkName = ((SqlGeneralColumn)l).GetColumnName();
                var r = ((SqlCriteria)exp).GetRight();
                if (r is SqlGeneralColumn)
                {
                  var rc = (SqlGeneralColumn)r;
                  var rtab = rc.GetTable();
                  if (rtab == null) throw new CacheException("ParseReference", CacheErrors.Format("Reference value is invalid."));
                  pkCatalog = rtab.GetCatalog();
                  pkSchema = rtab.GetSchema();
                  pkTable = rc.GetTableName();
                  pkColumn = rc.GetColumnName();
                }
              }
              else if (exp is SqlGeneralColumn)
              {
                var rtab = ((SqlGeneralColumn)exp).GetTable();
                if (rtab == null) throw new CacheException("ParseReference", CacheErrors.Format("Reference value is invalid."));
                pkCatalog = rtab.GetCatalog();
                pkSchema = rtab.GetSchema();
                pkTable = ((SqlGeneralColumn)exp).GetTableName();
                pkColumn = ((SqlGeneralColumn)exp).GetColumnName();
              }

              // Without an explicit name, one is composed from both sides. For example, target
              // Customers.Id referenced by Orders.CustomerId gives
              // "FK_Customers_Id_REF_Orders_CustomerId".
              if (StringHelper.IsNullOrEmpty(fkName)) fkName = "FK_" + pkTable + "_" + pkColumn + "_REF_" + c.GetTableName() + "_" + c.GetColumnName();

              // The copied row is marked as a foreign key even when the source column is also a
              // key, and it carries the referenced catalog, schema, table and column.
              newrow.SetValue("IsKey", "false");
              newrow.SetValue("IsForeignKey", "true");
              newrow.SetValue("ForeignKeyName", fkName);
              newrow.SetValue("ReferencedCatalogName", pkCatalog);
              newrow.SetValue("ReferencedSchemaName", pkSchema);
              newrow.SetValue("ReferencedTableName", pkTable);
              newrow.SetValue("ReferencedColumnName", pkColumn);
              output2.Add(newrow);
            }
          }
        }
        else
        {
          // Modes 1 and 3 reach this branch and add the row exactly once.
          output2.Add(row);
        }
      }

      return output2;
    }
    /// <summary>
    /// Lists the stored procedures.
    /// </summary>
    /// <param name="catalog">Catalog.</param>
    /// <param name="schema">Schema.</param>
    /// <param name="proc">Proc.</param>
    /// <returns></returns>
    private ParameterList<ResultRow> ListProcedureRows(string catalog, string schema, string proc)
    {
      // Each SpInfo becomes one row of catalog, schema, procedure name and description. A null
      // procedure name asks the connection for all procedures in scope.
      ProcedureInfoList c = connection.ListProcedures(catalog, schema, proc);
      ParameterList<ResultRow> output2 = new ParameterList<ResultRow>();
      for (int i = 0; i < c.Count(); i++)
      {
        ResultRow row = RowFactory.CreateRow();
        SpInfo sp = c.GetProcedureInfoAt(i);
        row.SetValue("CatalogName", sp.GetCatalogName());
        row.SetValue("SchemaName", sp.GetSchemaName());
        row.SetValue("ProcedureName", sp.GetProcedureName());
        row.SetValue("Description", sp.GetDescription());
        output2.Add(row);
      }
      return output2;
    }
    /// <summary>
    /// Lists the stored procedure parameters.
    /// </summary>
    /// <param name="catalog">Catalog.</param>
    /// <param name="schema">Schema.</param>
    /// <param name="proc">Proc.</param>
    /// <returns></returns>
    private ParameterList<ResultRow> ListProcedureParameterRows(string catalog, string schema, string proc)
    {
      // Parameter metadata is flattened one row per parameter, with numeric properties stored as
      // strings. The "NumbericScale" key has to stay spelled the same as in
      // GetProcedureParameterColumns for the value to land in a bound column.
      ProcedureMetadata c = connection.ListProcedureParameters(catalog, schema, proc);
      ParameterList<ResultRow> output2 = new ParameterList<ResultRow>();
      for (int i = 0; i < c.Count(); i++)
      {
        ResultRow row = RowFactory.CreateRow();
        SpParameterInfo spp = c.GetParameterInfoAt(i);
        row.SetValue("CatalogName", spp.GetCatalogName());
        row.SetValue("SchemaName", spp.GetSchemaName());
        row.SetValue("ProcedureName", spp.GetProcedureName());
        row.SetValue("ColumnName", spp.GetParameterName());
        row.SetValue("Direction", "" + spp.GetParamType());
        row.SetValue("DataType", "" + spp.GetDataType());
        row.SetValue("DataTypeName", spp.GetDataTypeName());
        row.SetValue("NumericPrecision", "" + spp.GetPrecision());
        row.SetValue("Length", "" + spp.GetColumnSize());
        row.SetValue("NumbericScale", "" + spp.GetScale());
        row.SetValue("IsNullable", "" + spp.GetIsNullable());
        row.SetValue("Description", spp.GetDescription());
        row.SetValue("Ordinal", "" + spp.GetOrdinal());
        output2.Add(row);
      }
      return output2;
    }
    private ParameterList<ResultRow> ListQueryStatsRows(string connid, string queryid)
    {
      var output = new ParameterList<ResultRow>();
      // Every cached statement that StatementCache.Find returns for the connection and query id
      // becomes one row. Either id may be null when the WHERE clause omitted it.
      var qlist = StatementCache.Find(connid, queryid);
      foreach (var qinfo in qlist)
      {
        output.Add(CreateQueryStatsRow(qinfo));
      }
      return output;
    }
    /// <summary>
    /// ConnectionId comes from the statement's Fingerprint and IsRunning from Enabled, written as
    /// "true" or "false". StartTime is formatted as "yyyy-MM-dd HH:mm:ss" or left null when there
    /// is no Context. Count becomes AffectedRows as a string.
    /// </summary>
    private static ResultRow CreateQueryStatsRow(CachedStatement2 qinfo)
    {
      ResultRow output = RowFactory.CreateRow();
      output.SetValue("Id", qinfo.Id);
      output.SetValue("ConnectionId", qinfo.Fingerprint);
      output.SetValue("Sql", qinfo.OriginalQuery);
      output.SetValue("IsRunning", qinfo.Enabled ? "true" : "false");
      output.SetValue("StartTime", qinfo.Context == null ? null : qinfo.Context.Format("yyyy-MM-dd HH:mm:ss"));
      output.SetValue("AffectedRows", "" + qinfo.Count);
      return output;
    }
    /// <summary>
    /// Columns of sys_catalogs.
    /// </summary>
    /// <returns></returns>
    private ColumnInfoList GetCatalogColumns()
    {
      // The same pattern is used by every layout getter: under syncRoot, build the static list if
      // it is still null, then wrap its entries in a new ColumnInfoList on each call so callers
      // never hold the cached list itself.
      lock (syncRoot)
      {
        if (catalogColumns== null)
        {
          catalogColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          // ord++ numbers the columns from 0 in the order they are added, so the ordinal of each
          // column follows its position in this list.
          catalogColumns.Add(ColumnInfoFactory.Create((string)null, (string)null, (string)null, "CatalogName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(catalogColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    private ColumnInfoList GetSchemaColumns(string catalog)
    {
      lock (syncRoot)
      {
        if (schemaColumns== null)
        {
          schemaColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          // The catalog from the first call is stored in both cached entries. Later calls with
          // another catalog still get the first one.
          schemaColumns.Add(ColumnInfoFactory.Create(catalog, (string)null, (string)null, "CatalogName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          schemaColumns.Add(ColumnInfoFactory.Create(catalog, (string)null, (string)null, "SchemaName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(schemaColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    private ColumnInfoList GetTablesViewsColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (tablesViewsColumns== null)
        {
          tablesViewsColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          // Five string columns: CatalogName, SchemaName and TableType are sized 255, TableName
          // and Description 512. These match the keys that ListTablesViewsRows writes.
          tablesViewsColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "CatalogName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          tablesViewsColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "SchemaName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          tablesViewsColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "TableName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          tablesViewsColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "TableType", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          tablesViewsColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Description", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(tablesViewsColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    private ColumnInfoList GetTableColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (tableColumns== null)
        {
          tableColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          tableColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "CatalogName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          tableColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "SchemaName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          tableColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "TableName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          tableColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "TableType", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          // Same five columns as the view layout. The only difference is the tenth argument to
          // Create for Description, which is "true" here and null elsewhere.
          tableColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Description", "512", ord++, "string", false, true, "true", "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(tableColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    private ColumnInfoList GetViewColumns(string catalog, string schema, string tablesviews)
    {
      lock (syncRoot)
      {
        if (viewColumns== null)
        {
          viewColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          viewColumns.Add(ColumnInfoFactory.Create(catalog, schema, tablesviews, "CatalogName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          viewColumns.Add(ColumnInfoFactory.Create(catalog, schema, tablesviews, "SchemaName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          viewColumns.Add(ColumnInfoFactory.Create(catalog, schema, tablesviews, "TableName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          viewColumns.Add(ColumnInfoFactory.Create(catalog, schema, tablesviews, "TableType", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          viewColumns.Add(ColumnInfoFactory.Create(catalog, schema, tablesviews, "Description", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(viewColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    private ColumnInfoList GetTableColumnInfoColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (tableColumnInfoColumns== null)
        {
          tableColumnInfoColumns = new ParameterList<ColumnInfo>();
          // Table and view column listings share one 17-column layout through AddColumnInfoColumns
          // but are cached separately, each with the arguments of its own first call.
          AddColumnInfoColumns(tableColumnInfoColumns, catalog, schema, table);
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(tableColumnInfoColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    private ColumnInfoList GetViewColumnInfoColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (viewColumnInfoColumns== null)
        {
          viewColumnInfoColumns = new ParameterList<ColumnInfo>();
          AddColumnInfoColumns(viewColumnInfoColumns, catalog, schema, table);
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(viewColumnInfoColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    /// <summary>
    /// The 17 column names added here, from CatalogName to IsHidden, are the keys ListColumnRows
    /// writes in modes 1 and 3. Renaming one on either side leaves that value unbound.
    /// </summary>
    private static void AddColumnInfoColumns(ParameterList<ColumnInfo> output, string catalog, string schema, string table)
    {
      int ord = 0;
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "CatalogName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "SchemaName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "TableName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "ColumnName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
      // Integer columns such as DataType, Length and Ordinal are declared with size "12", while
      // ListColumnRows stores their values as strings.
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "DataType", "12", ord++, "int", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "DataTypeName", "32", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "Length", "12", ord++, "int", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "NumericScale", "5", ord++, "int", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsNullable", "3", ord++, "boolean", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "Description", "1024", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "Ordinal", "12", ord++, "int", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsAutoIncrement", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsGeneratedColumn", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsReadOnly", "3", ord++, "boolean", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsKey", "3", ord++, "boolean", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "NumericPrecision", "12", ord++, "int", false, true, (string)null, "", "", "", false, (string)null, false));
      output.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsHidden", "3", ord++, "boolean", false, true, (string)null, "", "", "", false, (string)null, false));
    }
    /// <summary>
    /// Columns of sys_identity.
    /// </summary>
    /// <param name="catalog">Catalog.</param>
    /// <param name="schema">Schema.</param>
    /// <param name="table">Table.</param>
    /// <returns></returns>
    private ColumnInfoList GetIdentityColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (identityColumns== null)
        {
          identityColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          // Four string columns, Id, Batch, Operation and Message, matching the keys
          // ListIdentityRows sets on each row.
          identityColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Id", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          identityColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Batch", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          identityColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Operation", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          identityColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Message", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(identityColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    private ColumnInfoList GetIndexColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (indexColumns== null)
        {
          indexColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          // Ten columns matching the keys set in ListIndexRows. Type and OrdinalPosition are
          // declared as "short" although the rows hold their string forms.
          indexColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "CatalogName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          indexColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "SchemaName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          indexColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "TableName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          indexColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "IndexName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          indexColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "ColumnName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          indexColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsUnique", "3", ord++, "boolean", false, true, (string)null, "", "", "", false, (string)null, false));
          indexColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsPrimary", "3", ord++, "boolean", false, true, (string)null, "", "", "", false, (string)null, false));
          indexColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Type", "12", ord++, "short", false, true, (string)null, "", "", "", false, (string)null, false));
          indexColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "SortOrder", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          indexColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "OrdinalPosition", "12", ord++, "short", false, true, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(indexColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    /// <summary>
    /// Columns of sys_procedures.
    /// </summary>
    /// <param name="catalog">Catalog.</param>
    /// <param name="schema">Schema.</param>
    /// <param name="table">Table.</param>
    /// <returns></returns>
    private ColumnInfoList GetProcedureColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (procedureColumns == null)
        {
          procedureColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          // Four columns for sys_procedures, matching the keys ListProcedureRows writes.
          procedureColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "CatalogName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "SchemaName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "ProcedureName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Description", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(procedureColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    /// <summary>
    /// Columns of sys_procedureparameters.
    /// </summary>
    /// <param name="catalog">Catalog.</param>
    /// <param name="schema">Schema.</param>
    /// <param name="table">Table.</param>
    /// <returns></returns>
    private ColumnInfoList GetProcedureParameterColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (procedureParameterColumns == null)
        {
          procedureParameterColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          // Thirteen columns in the order ListProcedureParameterRows fills them, including the
          // "NumbericScale" spelling that both sides must share.
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "CatalogName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "SchemaName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "ProcedureName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "ColumnName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Direction", "12", ord++, "int", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "DataType", "12", ord++, "int", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "DataTypeName", "32", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "NumericPrecision", "12", ord++, "int", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Length", "12", ord++, "int", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "NumbericScale", "5", ord++, "int", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsNullable", "3", ord++, "boolean", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Description", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          procedureParameterColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Ordinal", "12", ord++, "int", false, true, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(procedureParameterColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    /// <summary>
    /// Columns of sys_keycolumns.
    /// </summary>
    /// <param name="catalog">Catalog.</param>
    /// <param name="schema">Schema.</param>
    /// <param name="table">Table.</param>
    /// <returns></returns>
    private ColumnInfoList GetKeyColumnColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (keyColumnColumns == null)
        {
          keyColumnColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          // Eleven columns: the identifying names, the two key flags, the key name and the four
          // referenced-target names that ListColumnRows sets in modes 2 to 4.
          keyColumnColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "CatalogName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          keyColumnColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "SchemaName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          keyColumnColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "TableName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          keyColumnColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "ColumnName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          keyColumnColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsKey", "3", ord++, "boolean", false, true, (string)null, "", "", "", false, (string)null, false));
          keyColumnColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsForeignKey", "3", ord++, "boolean", false, true, (string)null, "", "", "", false, (string)null, false));
          keyColumnColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "ForeignKeyName", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          keyColumnColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "ReferencedCatalogName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          keyColumnColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "ReferencedSchemaName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          keyColumnColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "ReferencedTableName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          keyColumnColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "ReferencedColumnName", "512", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(keyColumnColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    private ColumnInfoList GetConnectionPropertyColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (connectionPropertyColumns == null)
        {
          connectionPropertyColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          // Nine columns for the connection-properties table. Their names are what the binder
          // resolves query columns against.
          connectionPropertyColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Name", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          connectionPropertyColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "ShortDescription", "2000", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          connectionPropertyColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Type", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          connectionPropertyColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Values", "2000", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          connectionPropertyColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Default", "2000", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          connectionPropertyColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Category", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          connectionPropertyColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Required", "3", ord++, "boolean", false, true, (string)null, "", "", "", false, (string)null, false));
          connectionPropertyColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Value", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          connectionPropertyColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsSessionProperty", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(connectionPropertyColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    private ColumnInfoList GetSqlInfoColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (sqlInfoColumns == null)
        {
          sqlInfoColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          // Upper-case NAME and VALUE match the keys CreateSqlInfoRow writes, so queries bind to
          // the sys_sqlinfo rows.
          sqlInfoColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "NAME", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          sqlInfoColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "VALUE", "2000", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(sqlInfoColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    private ColumnInfoList GetQueryStatsColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (queryStatsColumns == null)
        {
          queryStatsColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          // Id differs from the other columns in the eighth argument to Create, and IsRunning and
          // AffectedRows in the ninth. StartTime is declared as a timestamp although the row
          // stores formatted text.
          queryStatsColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Id", "255", ord++, "string", true, true, (string)null, "", "", "", false, (string)null, false));
          queryStatsColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Sql", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          queryStatsColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "StartTime", "255", ord++, "timestamp", false, true, (string)null, "", "", "", false, (string)null, false));
          queryStatsColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "IsRunning", "3", ord++, "boolean", false, false, (string)null, "", "", "", false, (string)null, false));
          queryStatsColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "AffectedRows", "255", ord++, "long", false, false, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(queryStatsColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    private ColumnInfoList GetOptionColumns(string catalog, string schema, string table)
    {
      lock (syncRoot)
      {
        if (optionColumns == null)
        {
          optionColumns = new ParameterList<ColumnInfo>();
          int ord = 0;
          // Name and Value match the keys CreateOptionRow writes for each provider option.
          optionColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Name", "255", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
          optionColumns.Add(ColumnInfoFactory.Create(catalog, schema, table, "Value", "2000", ord++, "string", false, true, (string)null, "", "", "", false, (string)null, false));
        }
      }
      ColumnInfoList hold2 = new ColumnInfoList(optionColumns.ToArray(typeof(ColumnInfo)));
      return hold2;
    }
    /// <summary>
    /// Filter.
    /// </summary>
    /// <param name="prop">Prop.</param>
    /// <param name="op">Op.</param>
    /// <param name="val">Val.</param>
    /// <param name="rows">Rows.</param>
    /// <returns></returns>
    private static ParameterList<ResultRow> FilterRows(string prop, string op, string val, ParameterList<ResultRow> rows)
    {
      // Keeps rows whose value under prop matches. Rows without that value are always dropped.
      // "LIKE" (any case) uses the prepared pattern, and "=" compares case-insensitively. Any
      // other operator matches nothing, so the result is empty. Example: prop NAME, op "=", val
      // "count" keeps the COUNT row.
      ParameterList<ResultRow> output2 = new ParameterList<ResultRow>();
      foreach (ResultRow row in rows)
      {
        string v = row.GetValue(prop);
        if (v != null)
        {
          bool found = false;
          if (StringHelper2.EqualsIgnoreCase(op, "LIKE"))
          {
            found = LikeMatcher.IsMatch(v, StringHelper.PrepareLikePattern(val));
          }
          else if (op.Equals("="))
          {
            found = StringHelper2.EqualsIgnoreCase(v, val);
          }
          if (found) output2.Add(row);
        }
      }
      return output2;
    }

    /// <summary>
    /// Rows of sys_sqlinfo, filtered by a simple criteria.
    /// </summary>
    /// <returns></returns>
    private static ParameterList<ResultRow> GetSqlInfoRows(SqlConditionNode n)
    {
      // Only a WHERE clause that is a single comparison with a column on the left narrows the
      // rows. Anything else, including a compound AND or OR, returns every row unfiltered.
      ParameterList<ResultRow> basesys = GetSqlInfo();
      if (n is SqlCriteria)
      {
        var crit = (SqlCriteria)n;
        if ((crit.GetLeft() is SqlGeneralColumn) && crit.GetOperatorAsString() != null && crit.GetRight() != null)
        {
          try
          {
            // The resolved left-hand column name is used as the row key and the right side is
            // evaluated to text. For example WHERE NAME LIKE 'SUB%' keeps the SUBQUERIES row. Any
            // failure is rethrown as a CacheException with the original message.
            return FilterRows(crit.GetResolvedLeftName(), crit.GetOperatorAsString(), crit.GetRight().Evaluate().GetValueAsString((string)null), basesys);
          }
          catch (System.Exception ex)
          {
            throw new CacheException("", ExceptionMessage.GetMessage(ex));
          }
        }
      }
      // The unfiltered result is the shared cached list itself, not a copy.
      return basesys;
    }
    /// <summary>
    /// Rows of sys_options, filtered by a simple criteria.
    /// </summary>
    /// <returns></returns>
    private static ParameterList<ResultRow> GetOptionRows(SqlConditionNode n)
    {
      // Same single-comparison filtering as GetSqlInfoRows, applied to the provider option rows
      // and their Name and Value keys.
      ParameterList<ResultRow> basesys = GetProviderOptions();
      if (n is SqlCriteria)
      {
        var crit = (SqlCriteria)n;
        if ((crit.GetLeft() is SqlGeneralColumn) && crit.GetOperatorAsString() != null && crit.GetRight() != null)
        {
          try
          {
            return FilterRows(crit.GetResolvedLeftName(), crit.GetOperatorAsString(), crit.GetRight().Evaluate().GetValueAsString((string)null), basesys);
          }
          catch (System.Exception ex)
          {
            throw new CacheException("", ExceptionMessage.GetMessage(ex));
          }
        }
      }
      return basesys;
    }
    /// <summary>
    /// GetSqlInfo.
    /// </summary>
    /// <returns></returns>
    private static ParameterList<ResultRow> GetSqlInfo()
    {
      // Built only once per process, so feature flags and option values are read at the first
      // sys_sqlinfo query. Later changes to them do not show up.
      lock (syncRoot)
      {
        if (sqlInfoRows == null)
        {
          sqlInfoRows = new ParameterList<ResultRow>();
          string aggfuncs = "";
          // Example: without the "aggs" feature the AGGREGATE_FUNCTIONS value is an empty string,
          // while COUNT is written as "YES" or "NO".
          if (HasFeature("aggs")) aggfuncs = "AVG, COUNT, MAX, MIN, SUM, DISTINCT";
          sqlInfoRows.Add(CreateSqlInfoRow("AGGREGATE_FUNCTIONS", aggfuncs));
          sqlInfoRows.Add(CreateSqlInfoRow("COUNT", (HasFeature("count")) ? "YES" : "NO"));
          // Quote characters come from configuration, defaulting to "[" and "]".
          sqlInfoRows.Add(CreateSqlInfoRow("IDENTIFIER_QUOTE_OPEN_CHAR", OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.IdentifierOpenQuote, "[")));
          sqlInfoRows.Add(CreateSqlInfoRow("IDENTIFIER_QUOTE_CLOSE_CHAR", OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.IdentifierCloseQuote, "]")));

          // Used only as a string builder here, joining the operator names with ", ". A null
          // operator array leaves the value empty.
          SchemaXmlBuilder operators = new SchemaXmlBuilder();
          if (GetOperatorNames() != null)
          {
            foreach (string c in GetOperatorNames())
            {
              if (operators.GetLength() > 0) operators.Append(", ");
              operators.Append(c);
            }
          }

          sqlInfoRows.Add(CreateSqlInfoRow("SUPPORTED_OPERATORS", operators.ToString()));

          // Without "groupby" the value is "NO". With it, "groupbynorelation" chooses NO_RELATION,
          // otherwise EQUALS_SELECT, and "groupbycollate" appends ", SQL_GB_COLLATE" (for example
          // "EQUALS_SELECT, SQL_GB_COLLATE").
          string gbys = "NO";
          if (HasFeature("groupby"))
          {
            gbys = "";
            if (HasFeature("groupbynorelation")) gbys = "NO_RELATION";
            else gbys = "EQUALS_SELECT";
            if (HasFeature("groupbycollate")) gbys += ", SQL_GB_COLLATE";
          }
          sqlInfoRows.Add(CreateSqlInfoRow("GROUP_BY", gbys));
          string joins = "";
          // "joins" wins over "joinsfull" when both are set. With neither, OJ_CAPABILITIES and
          // OUTER_JOINS are both "NO".
          if (HasFeature("joins")) joins = "LEFT, RIGHT, FULL, INNER";
          else if (HasFeature("joinsfull")) joins = "NESTED, LEFT, RIGHT, INNER, NOT_ORDERED, ALL_COMPARISON_OPS";
          sqlInfoRows.Add(CreateSqlInfoRow("OJ_CAPABILITIES", (HasFeature("joins") || HasFeature("joinsfull")) ? joins : "NO"));
          sqlInfoRows.Add(CreateSqlInfoRow("OUTER_JOINS", (HasFeature("joins") || HasFeature("joinsfull")) ? "YES" : "NO"));
          string subq = "";
          // "subqueries" wins over "subqueriesfull" when both are set. With neither, the
          // SUBQUERIES value is "NO".
          if (HasFeature("subqueries")) subq = "COMPARISON, EXISTS, IN";
          else if (HasFeature("subqueriesfull")) subq = "COMPARISON, EXISTS, IN, CORRELATED_SUBQUERIES, QUANTIFIED";
          sqlInfoRows.Add(CreateSqlInfoRow("SUBQUERIES", (HasFeature("subqueries") || HasFeature("subqueriesfull")) ? subq : "NO"));

          sqlInfoRows.Add(CreateSqlInfoRow("STRING_FUNCTIONS", GetStringFunctions()));
          sqlInfoRows.Add(CreateSqlInfoRow("NUMERIC_FUNCTIONS", GetNumericFunctions()));
          sqlInfoRows.Add(CreateSqlInfoRow("TIMEDATE_FUNCTIONS", GetTimeDateFunctions()));
        }
      }

      return sqlInfoRows;
    }

    /// <summary>
    /// GetProviderInfo.
    /// </summary>
    /// <returns></returns>
    private static ParameterList<ResultRow> GetProviderOptions()
    {
      lock (syncRoot)
      {
        if (optionRows == null)
        {
          optionRows = new ParameterList<ResultRow>();
          // Every DbOptions value is read once. Strings, booleans and integers are stored through
          // ToString, so a bool becomes "True" or "False". String arrays are joined with "," and
          // no space. Null values and any other type produce no row.
          var options = Enum.GetValues(typeof(DbOptions));
          if (options != null)
          {
            for (int i = 0; i < options.Length; i++)
            {
              var opt = (DbOptions)options.GetValue(i);
              var oval = OnlineOperations.OptionBuilder.GetConfigAsObject(opt);
              if (oval != null)
              {
                if (oval is string || oval is bool || oval is int)
                {
                  // The row name is the enum member name returned by Enum.GetName, so each option
                  // appears under its DbOptions identifier.
                  optionRows.Add(CreateOptionRow(Enum.GetName(typeof(DbOptions), opt), oval.ToString()));
                }
                else if (oval is string[])
                {
                  var sb = new SchemaXmlBuilder();
                  var arr = (string[])oval;
                  for (int j = 0; j < arr.Length; j++)
                  {
                    if (j != 0) sb.Append(",");
                    sb.Append(arr[j]);
                  }
                  optionRows.Add(CreateOptionRow(Enum.GetName(typeof(DbOptions), opt), sb.ToString()));
                }
              }
            }
          }
        }
      }
      return optionRows;
    }

    /// <summary>
    /// GetStringFunctions.
    /// </summary>
    /// <returns></returns>
    private static string GetStringFunctions()
    {
      // A configured comma list is trimmed and upper-cased item by item. For example " concat,
      // left " becomes "CONCAT,LEFT". A null or empty setting falls back to the built-in list.
      string configval = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.StringFunctions);
      string stringFunctions;
      if (!StringHelper.IsNullOrEmpty(configval))
      {
        var sb = new SchemaXmlBuilder();
        foreach (string s in StringHelper.Split(configval, ','))
        {
          string st = s.Trim();
          if (sb.GetLength() > 0) sb.Append(",");
          sb.Append(st.ToUpper());
        }
        stringFunctions = sb.ToString();
      }
      else
      {
        stringFunctions = "ASCII,CHAR,CONCAT,LEFT,LTRIM,REPLACE,RIGHT,RTRIM,SOUNDEX,SPACE,SUBSTRING";
      }
      return stringFunctions;
    }

    /// <summary>
    /// GetNumericFunctions.
    /// </summary>
    /// <returns></returns>
    private static string GetNumericFunctions()
    {
      // Same normalisation as GetStringFunctions, with its own default list of numeric functions
      // when the option is unset.
      string configval = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.NumericFunctions);
      string numericFunctions;
      if (!StringHelper.IsNullOrEmpty(configval))
      {
        var sb = new SchemaXmlBuilder();
        foreach (string s in StringHelper.Split(configval, ','))
        {
          string st = s.Trim();
          if (sb.GetLength() > 0) sb.Append(",");
          sb.Append(st.ToUpper());
        }
        numericFunctions = sb.ToString();
      }
      else
      {
        numericFunctions = "ABS,ACOS,ASIN,ATAN,CEILING,COS,COT,DEGREES,EXP,FLOOR,LOG,LOG10,PI,POWER,RADIANS,RAND,ROUND,SIGN,SIN,SQRT,TAN";
      }
      return numericFunctions;
    }

    /// <summary>
    /// GetTimedateFunctions.
    /// </summary>
    /// <returns></returns>
    private static string GetTimeDateFunctions()
    {
      // Same normalisation again. The default has four entries when the TimeDateFunctions option
      // is unset.
      string configval = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.TimeDateFunctions);
      string timedateFunctions;
      if (!StringHelper.IsNullOrEmpty(configval))
      {
        var sb = new SchemaXmlBuilder();
        foreach (string s in StringHelper.Split(configval, ','))
        {
          string st = s.Trim();
          if (sb.GetLength() > 0) sb.Append(",");
          sb.Append(st.ToUpper());
        }
        timedateFunctions = sb.ToString();
      }
      else
      {
        timedateFunctions = "CURRENT_DATE,CURRENT_TIMESTAMP,MONTH,YEAR";
      }
      return timedateFunctions;
    }

    /// <summary>
    /// Dict.
    /// </summary>
    /// <param name="key">Key.</param>
    /// <param name="val">Val.</param>
    /// <returns></returns>
    private static ResultRow CreateSqlInfoRow(string key, string val)
    {
      // Builds one sys_sqlinfo row with the NAME and VALUE keys the sys_sqlinfo layout declares.
      ResultRow map = RowFactory.CreateRow();
      map.SetValue("NAME", key);
      map.SetValue("VALUE", val);
      return map;
    }

    /// <summary>
    /// Vals.
    /// </summary>
    /// <param name="key">Key.</param>
    /// <param name="val">Val.</param>
    /// <returns></returns>
    private static ResultRow CreateOptionRow(string key, string val)
    {
      // Builds one sys_options row with the Name and Value keys the sys_options layout declares.
      ResultRow map = RowFactory.CreateRow();
      map.SetValue("Name", key);
      map.SetValue("Value", val);
      return map;
    }

    /// <summary>
    /// Whether the named feature is supported.
    /// </summary>
    /// <param name="f"></param>
    /// <returns></returns>
    private static bool HasFeature(string f)
    {
      // Thin wrapper over FeatureFlags so GetSqlInfo reads each capability by name.
      bool hf = FeatureFlags.IsSupported(f);
      return hf;
    }
    /// <summary>
    /// GetOperatorNames.
    /// </summary>
    /// <returns></returns>
    private static string[] GetOperatorNames()
    {
      // May return null, which GetSqlInfo checks before joining the names.
      string[] opers = FeatureFlags.GetOperators();
      return opers;
    }

    /// <summary>
    /// Gets the value for the specified criteria name.
    /// </summary>
    /// <param name="stmt">The query.</param>
    /// <param name="criteria">The criteria.</param>
    /// <param name="param">The query parameters.</param>
    /// <returns>The value to compare against.</returns>
    private string GetCriteriaValue(EvdeFen.Sql.SqlQueryStatement stmt, string criteria, EvdeFen.Sql.QueryParameterCollection param)
    {
      // Resolves a criterion name through the select list first. When a selected column's alias or
      // name matches, case-insensitively, the WHERE clause is searched by the real column name
      // and, failing that, by the alias. Example: SELECT TableName AS tn … WHERE tn = 'x' tries
      // "TableName" first and then "tn".
      string columnname = criteria;
      string alias = criteria;
      foreach (EvdeFen.Sql.SqlColumn c in stmt.GetColumns())
      {
        if (StringHelper2.EqualsIgnoreCase(criteria, c.GetAlias()) || StringHelper2.EqualsIgnoreCase(criteria, c.GetColumnName()))
        {
          columnname = c.GetColumnName();
          alias = c.GetAlias();
          break;
        }
      }
      string val = this.GetCriteriaValueFor(stmt, columnname, param);
      // The alias is only tried when the column-name lookup returned null and the alias differs
      // from the column name. Otherwise the first result, possibly null, is returned.
      string valb = (val != null || StringHelper2.EqualsIgnoreCase(columnname, alias)) ? val : this.GetCriteriaValueFor(stmt, alias, param);
      return valb;
    }
    private string GetCriteriaValueFor(EvdeFen.Sql.SqlQueryStatement stmt, string criteria, EvdeFen.Sql.QueryParameterCollection param)
    {
      // ConnectionHelpers.FindMatchingExpression looks for the name in the WHERE criteria. No
      // match means this name is not filtered, and null is returned.
      EvdeFen.Sql.SqlExpression selcol = ConnectionHelpers.FindMatchingExpression(stmt.GetCriteria(), criteria);
      if (selcol == null)
      {
        return null;
      }

      // A parameter placeholder is resolved by name in the supplied collection. A name missing
      // from the collection is a 400 error rather than an unfiltered query.
      if (ExpressionParser.IsParameter(selcol))
      {
        EvdeFen.Sql.QueryParameter qp = ConnectionHelpers.FindParameterByName(param, ((EvdeFen.Sql.SqlValueExpression)selcol).GetParameterName());
        if (qp == null)
        {
          throw SqlErrors.CreateExceptionWithMessage(400, CacheErrors.Format("Parameter {0} was not found in the parameter collection.", ((EvdeFen.Sql.SqlValueExpression)selcol).GetParameterName()));
        }
        return qp.GetValueAsString();
      }
      else
      {
        // A literal is evaluated. SQL NULL becomes a null string, which callers treat the same as
        // no filter.
        EvdeFen.Sql.SqlValue ev = selcol.Evaluate();
        if (ev.GetValueType() == EvdeFen.Sql.SqlValueType.NULL)
        {
          return null;
        }
        else
        {
          return ev.GetValueAsString((string)null);
        }
      }
    }

    /// <summary>
    /// Walks up the data-node parents, starting from the parent rather than this node, until a
    /// DataStatementBase is found. It returns null when the chain ends without one.
    /// </summary>
    private DataStatementBase GetParentStatement()
    {
      EvdeFen.Sql.IDataNode dn = this;
      do
      {
        dn = dn.GetParent();
      } while (dn != null && !(dn is DataStatementBase));
      return (DataStatementBase)dn;
    }
  }
}
