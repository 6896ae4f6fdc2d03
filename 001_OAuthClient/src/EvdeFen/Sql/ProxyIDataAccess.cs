using EvdeFen.Sql;

namespace EvdeFen.Sql
{
  /// <summary>
  /// A generic proxy class that acts as the base class for child data access proxy classes.
  /// This class supports proxying functions of the IDataAccess and IDataNode interfaces.
  /// </summary>
  public abstract class ProxyIDataAccess : IDataAccess, IDataNode
  {
    /// <summary>
    /// A reference to the IDataAccess object that used to execute methods on this proxy.
    /// </summary>
    protected IDataAccess _next = null;
    /// <summary>
    /// The parent is set only through SetParent and stays null until then. It is never used to
    /// forward calls.
    /// </summary>
    protected IDataNode _parent = null;

    /// <summary>
    /// Creates an instance of <c>ProxyIDataAccess</c>. This proxy operates on a contained
    /// next <c>IDataAccess</c>.
    /// </summary>
    /// <param name="next">the contained data access</param>

    public ProxyIDataAccess(IDataAccess next)
    {
      // Null is accepted. Every method then falls back to its default instead of throwing, so a
      // chain can end in a bare proxy.
      _next = next;
    }

    /// <summary>
    /// Returns the options for implemented operations on the IDataAccess object.
    /// </summary>
    /// <returns>a <c>DbOption</c> struct that describes the operations</returns>
    public virtual DbOption GetDbOption()
    {
      // A chain without a next layer returns null here rather than a default option set, so
      // callers must check before reading options.
      return (_next != null) ? _next.GetDbOption() : null;
    }

    /// <summary>
    /// Sets the connection for implemented operations on the IDataAccess object.
    /// </summary>
    /// <param name="connection">an IDataConnection object used for connecting to the data source</param>
    public virtual void SetConnection(IDataConnection connection)
    {
      // Without a next layer the connection is dropped without notice. A later GetNext does not
      // reveal it.
      if (_next != null)
        _next.SetConnection(connection);
    }

    /// <summary>
    /// Returns the current autocommit state.
    /// </summary>
    /// <returns>the current autocommit state</returns>
    public virtual bool GetAutoCommit()
    {
      // With no next layer this reports true, so a chain without a provider behaves as if every
      // statement commits on its own. This is consistent with transaction calls being ignored at
      // the end of the chain.
      return (_next != null) ? _next.GetAutoCommit() : true;
    }

    /// <summary>
    /// Sets the autocommit state on the provider.
    /// </summary>
    /// <param name="commitOption">true to commit immediately, otherwise false</param>
    public virtual void SetAutoCommit(bool commitOption)
    {
      if (_next != null)
        _next.SetAutoCommit(commitOption);
    }

    /// <summary>
    /// Starts a transaction.
    /// </summary>
    public virtual void BeginTransaction()
    {
      // Transaction calls without a next layer do nothing and raise no error, so commit and
      // rollback cannot signal failure at the end of the chain.
      if (_next != null)
        _next.BeginTransaction();
    }

    /// <summary>
    /// Commits the current transaction.
    /// </summary>
    public virtual void CommitTransaction()
    {
      if (_next != null)
        _next.CommitTransaction();
    }

    /// <summary>
    /// Aborts the current transaction.
    /// </summary>
    public virtual void RollbackTransaction()
    {
      if (_next != null)
        _next.RollbackTransaction();
    }

    /// <summary>
    /// Returns the transaction isolation level.
    /// </summary>
    /// <returns>the transaction isolation level</returns>
    public virtual int GetIsolationLevel()
    {
      // A chain without a next layer reports 0. This value is passed through as-is, with no
      // mapping to an isolation level enum.
      return (_next != null) ? _next.GetIsolationLevel() : 0;
    }

    /// <summary>
    /// Sets the transaction isolation level.
    /// </summary>
    /// <param name="level">the new isolation level</param>
    public virtual void SetIsolationLevel(int level)
    {
      if (_next != null)
        _next.SetIsolationLevel(level);
    }

    /// <summary>
    /// Returns the available catalogs.
    /// </summary>
    /// <returns>a collection of catalog names</returns>
    public virtual string[] GetCatalogs()
    {
      // Each call without a next layer allocates a new empty array, so callers may modify the
      // result without affecting later calls. The same holds for the other metadata lookups below.
      return (_next != null) ? _next.GetCatalogs() : new string[0];
    }

    /// <summary>
    /// Returns the available schemas.
    /// </summary>
    /// <returns>a collection of schema names</returns>
    public virtual SchemaInfo[] GetSchemas(string catalog)
    {
      return (_next != null) ? _next.GetSchemas(catalog) : new SchemaInfo[0];
    }

    /// <summary>
    /// Returns the available tables.
    /// </summary>
    /// <returns>a collection of table names</returns>
    public virtual TableInfo[] GetTables(string catalog, string schema)
    {
      return (_next != null) ? _next.GetTables(catalog, schema) : new TableInfo[0];
    }

    /// <summary>
    /// Returns the available views.
    /// </summary>
    /// <returns>a collection of view names</returns>
    public virtual TableInfo[] GetViews(string catalog, string schema)
    {
      return (_next != null) ? _next.GetViews(catalog, schema) : new TableInfo[0];
    }

    /// <summary>
    /// Returns the columns of the given catalog's table schema.
    /// </summary>
    /// <returns>a collection of column names</returns>
    public virtual ColumnInfo[] GetColumns(string catalog, string schema, string table)
    {
      return (_next != null) ? _next.GetColumns(catalog, schema, table) : new ColumnInfo[0];
    }

    /// <summary>
    /// Returns the indices for the given table.
    /// </summary>
    /// <returns>a collection of index names</returns>
    public virtual IndexInfo[] GetIndexes(string catalog, string schema, string table)
    {
      return (_next != null) ? _next.GetIndexes(catalog, schema, table) : new IndexInfo[0];
    }

    /// <summary>
    /// Returns the available stored procedures.
    /// </summary>
    /// <returns>a collection of stored procedure names</returns>
    public virtual SpInfo[] GetProcedures(string catalog, string schema)
    {
      return (_next != null) ? _next.GetProcedures(catalog, schema) : new SpInfo[0];
    }

    /// <summary>
    /// Returns the parameters of a given stored procedure name.
    /// </summary>
    /// <returns>a collection of stored procedure parameters</returns>
    public virtual SpParameterInfo[] GetProcedureParameters(string catalog, string schema, string procedure)
    {
      return (_next != null) ? _next.GetProcedureParameters(catalog, schema, procedure) : new SpParameterInfo[0];
    }

    /// <summary>
    /// Prepares a query.
    /// </summary>
    /// <returns>an IResultSet object for the prepared query</returns>
    public virtual IResultSet PrepareQuery(SQLQuery sqlQuery)
    {
      // Callers must handle a null result set: it is what a chain without a next layer returns for
      // both prepare and execute.
      return (_next != null) ? _next.PrepareQuery(sqlQuery) : null;
    }

    /// <summary>
    /// Executes a query.
    /// </summary>
    /// <returns>a IResultSet object containing query result</returns>
    public virtual IResultSet ExecuteQuery(SQLQuery sqlQuery, QueryParameterCollection commandParameters, int behavior)
    {
      // Parameters and behavior go to the next layer unchanged. This proxy never reads or checks
      // them.
      return (_next != null) ? _next.ExecuteQuery(sqlQuery, commandParameters, behavior) : null;
    }

    /// <summary>
    /// Tests the connection string specified for this object.
    /// </summary>
    public virtual void TestConnection()
    {
      if (_next != null)
        _next.TestConnection();
    }

    /// <summary>
    /// Connects to the underlying resource.
    /// </summary>
    public virtual void Connect()
    {
      // Connect and Disconnect are likewise no-ops without a next layer, so calls to them never
      // need to be paired here.
      if (_next != null)
        _next.Connect();
    }

    /// <summary>
    /// Disconnects from the underlying resource.
    /// </summary>
    public virtual void Disconnect()
    {
      if (_next != null)
        _next.Disconnect();
    }

    /// <summary>
    /// Returns the contained next IDataAccess object
    /// </summary>
    /// <returns>the next IDataAccess object</returns>
    public virtual IDataAccess GetNext()
    {
      // May be null when the proxy was created without a next layer.
      return _next;
    }

    /// <summary>
    /// Sets the parent to the supplied IDataNode
    /// </summary>
    /// <param name="parent">the parent data node</param>
    public virtual void SetParent(IDataNode parent)
    {
      // Only this node's link is updated. The next layer's parent is left untouched, so the caller
      // must wire both directions.
      _parent = parent;
    }

    /// <summary>
    /// Returns the IDataNode that contains this node, or null if none was set
    /// </summary>
    /// <returns>the parent IDataNode object</returns>
    public virtual IDataNode GetParent()
    {
      return _parent;
    }
  }
}
