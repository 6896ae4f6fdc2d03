using System;
using System.Data;
using System.Xml.Serialization;
using OAuthClient;

namespace EvdeFen.Sql
  {
  /// <summary>
  /// The relational operator used in SQL queries.  
  /// ComparisonType refers to the relational operator (e.g. '=', '>') used in comparison predicates in the queries that are processed.
  /// </summary>
  public enum ComparisonType {
    
    /// <summary>
    /// A ComparisonType not found in this set (internal use only - indicates a syntax error).
    /// </summary>
    NONE, 
    /// <summary>
    /// Two elements are equal (indicated by '=' ).
    /// </summary>
    EQUAL,      // =
    /// <summary>
    /// One element greater than or equal to another (indicated by '>=').
    /// </summary>
    BIGGER_EQUAL,
    /// <summary>
    /// One element greater than another (indicated by '>' ) .
    /// </summary>
    BIGGER,
    /// <summary>
    /// One element less than or equal to another (indicated by '<=' ).
    /// </summary>
    SMALLER_EQUAL,    // <= 
    /// <summary>
    /// One element less than another (indicated by '<' ).
    /// </summary>
    SMALLER,
    /// <summary>
    /// Two elements are different (indicated by '!=' ).
    /// </summary>
    NOT_EQUAL,
    /// <summary>
    /// Indicates whether an element is NOT NULL (NULL is a state with special meaning in DBMSs).
    /// </summary>
    IS_NOT,
    /// <summary>
    /// Indicates whether an element is NULL (NULL is a state with special meaning in DBMSs).
    /// </summary>
    IS,
    /// <summary>
    /// (Internal use only) Indicator for boolean false.
    /// </summary>
    FALSE,      // always false, used for optimization
    /// <summary>
    /// Pattern matching ability (indicated by the LIKE keyword).
    /// </summary>
    LIKE,      // expr LIKE pattern
    /// <summary>
    /// Indicates whether or not an element is found in a set (indicated by the 'IN' keyword).
    /// </summary>
    IN,        // expr IN value_list
    /// <summary>
    /// Indicates whether or not an element is missing from a set (indicated by the combination of NOT followed by the IN keyword).
    /// </summary>
    NOT_IN,      // expr NOT IN vlaue_list
    /// <summary>
    /// Indicates whether an expression contains a string.
    /// </summary>
    CONTAINS,    // expr contains a string
    /// <summary>
    /// A user defined comparison.
    /// </summary>
    CUSTOM      // expr -- user defined
  }

  /// <summary>
  /// The available operations that (a) the engine understands and (b) can potentially be sent to the data source if present.
  /// </summary>
  public enum DbOptions {
    /* ADO.NET Options */
    ADOOpsFullColumnNameForJoins, /* to indicate if column returned should be table name dot column name for joined tables*/
    /// <summary>
    /// If enabled, the ADO.NET driver will use the aliased name of the tables, if present, as the prefix for that column.
    /// </summary>
    ADOOpsTableAliasAsPrefix, /* to indicate if table's alias would be used as a prefix */
    /* Query Evaluation Options */
    /// <summary>
    /// If the source is CData-compatible, or understands the concepts of date/datetime/binary literals and how to convert them, then those expressions can be
    /// sent natively, bypassing some of the normal Query Processing that might otherwise be applied.
    /// </summary>
    AllowDateLiterals,            /* `{binary}` <=> identifier */
    /// <summary>
    /// The driver will permit columns in the SELECT that do not exist in the underlying source, and return them as NULLs.
    /// </summary>
    AllowListExtraColumns,
    /// <summary>
    /// Indicates if the underlying source can support multiple schema querying at the same time, or if it must be restricted to a single schema.
    /// </summary>
    AllowMultipleSchemas,
    /// <summary>
    /// Indicates if WHERE or IN predicates can reference non-key columns.  For example, a Document may exist in the data source that contains a key called 
    /// "Id", but also contains an array called "Offices" that contains Zipcodes, each separated by a pipe.  
    /// 
    /// Indicating "AllowNonKeyColumnInWhereClause" would enable us to locate Documents that contain the following clause
    /// SELECT * FROM [Document] WHERE [offices] = '92130';
    /// 
    /// As this is an array, we would match documents based on a substring where the zipcode exists in the array.
    /// </summary>
    AllowNonKeyColumnInWhereClause,
    /// <summary>
    /// Applies a variety of local optimizations regarding ambiguous operators like "IN" or "NOT IN" to "=" or "!=" by evaluating the type, test conditions to ensure
    /// they
    /// are allowed inside the query.  For example: 
    /// Our underlying warehouse does not understand predicates of IN(...) or NOT IN(...) unless the criteria is the Primary Key.  A query such as
    /// SELECT * FROM Shipments WHERE [Shipments.ShipCity] IN ('San Diego');
    /// becomes
    /// SELECT * FROM Shipments WHERE [Shipments.ShipCity] = 'San Diego';
    /// When this DBOption is enabled, the customer does not have to worry about making this optimization by hand.  
    /// </summary>
    AllowNormalizeSQL,    // SQL 92 Goodies
    /// <summary>
    /// AllowEvaluateCriteria and the members after it carry no doc comment. Every DbOptions member
    /// takes an implicit value counted from 0 in declaration order, so inserting or moving one
    /// renumbers all members below it. Add new options at the end when anything stores or compares
    /// the numeric value.
    /// </summary>
    AllowEvaluateCriteria,  
    AltQueryProcessor,

    /// <summary>
    /// Sets the policy used by the driver in a 
    /// batch operation is issued, such as 
    /// those that might  be constructed from 
    /// <see cref="System.Data.Common.DbDataAdapter"/>.
    /// If <see cref="DbOptionsBatch.Off"/>, the driver
    /// will be forced to break standard batch operations
    /// into N number of INSERT / UPDATE / DELETE operations
    /// and populate the results with whatever the result is
    /// for performing the operation multiple times.  
    /// Off is used when a source does not define a mutation 
    /// operation that cannot handle multiple documents for that
    /// operation.  If <see cref="DbOptionsBatch.Enable"/>,
    /// this can potentially optimize performance greatly, as the 
    /// driver will add N number of mutation operations together as 
    /// one commit point that is sent to the source.
    /// </summary>
    BatchOperationMode, // 0 - irrelevant, 1 supported, 2 not supported
    BinaryDataFormat, /* Hex, Base64, or Char */
    BinaryDataOperation, /* convert, left, right */
    /// <summary>
    /// If the caching policy is enabled, indicates what columns are used to index the in-memory cache for searching.
    /// </summary>
    CacheKeyProperties, /* key properties for searches */
    // Metdatacaching
    /// <summary>
    /// Indicates if the low-level schema can be cached in memory, to improve query performance.
    /// </summary>
    CacheMetadataSchemas, 
    /// <summary>
    /// Indicates if the low-level tables/views/procedure catalog can be cached in memory, to improve query performance.
    /// </summary>
    CacheMetadataTables, // tables _and_ views
    /// <summary>
    /// Indicates if the low-level table column schema can be cached in memory, to improve query performance.
    /// </summary>
    CacheMetadataTableColumns,
    /// <summary>
    /// Indicates if the low-level procedure/function catalog can be cached in memory, to improve query performance.
    /// </summary>
    CacheMetadataProcedures, // procedures
    /// <summary>
    /// Indicates if the low-level procedure/function parameter schema can be cached in memory, to improve query performance.
    /// </summary>
    CacheMetadataProcedureParameters, // signatures
    /// <summary>
    /// Indicates if the low-level indexing system can be cached in memory, to improve query performance.
    /// </summary>
    CacheMetadataIndex, // indexes
    /* Database Enabled Properties */
    /// <summary>
    /// Gets or sets the name of the catalog used.
    /// </summary>
    CatalogProperty, /* catalog to use */
    CultureName, /* need to consider NumberFormatting also */
    CustomizedProviderFunctionFilter,
    CheckCacheUseParentId,
    CreateSchemaProcedures,
    DataContextChain,
    DefaultCatalog, /* catalog/database to connect to by default */
    /// <summary>
    /// Used by the CData engine.  The SQL "meta-language" that provides some basic SQL semantics.  Dialect is unused by ADO.NET drivers.
    /// </summary>
    Dialect, /* traditional SQL, native SQL, any SQL */
    ExpandAsteriskColumn, /* to expand asterisk column to its individual columns */
    FlexibleSchema, /* relaxes strict metadata check, columns could be added or removed, useful for schemaless sources */
    /// <summary>
    /// (Internal use only)
    /// </summary>
    HasDynamicProperty,
    HasEmbeddedOAuthToken,
    IdentifierCloseQuote,
    IdentifierOpenQuote,
    /* SQL Source Capabilities */
    /// <summary>
    /// Indicates if the source can support bulk updates or inserts of N - number of entities, or using a temporary table to perform bulk 
    /// operations
    /// </summary>
    IsBulkModeSupport,
    /// <summary>
    /// if TRUE, memory is used to split an <see cref="IResultSet"/> of one set into multiple and then re-merge into the same resultset at the end.
    /// If IsJoinSupport is FALSE, then the engine will evaluate the each table using the pushed down criteria and then "joins" the result sets into a single result set.
    /// If TRUE, the underlying data source indicates that it only performs Cartesian Products for joining, and as a result, must run N+1 queries where N is the number of tables 
    /// being joined in the initial object (1).
    /// </summary>
    IsJoinSupport,
    IteratorMode,
    MaxCachePageCount,
    MaxPrimaryKeyColumnSize, /* in bytes */
    /// <summary>
    /// The NormalizationOptions enum numbers its members 0, 1, 2 and so on, not by powers of two,
    /// so they cannot be OR-ed into one value without overlap. For example, ImplicitNaturalJoin (1)
    /// | ImplicitCrossJoin (2) gives 3, the value of ImplicitInnerJoin.
    /// </summary>
    NormalizationOptions, /* use Norm flags above */
    NumericFunctions, /* ABS,ACOS,ASIN,ATAN,ATAN2,CEILING,COS,COT,DIV,EXP,FLOOR,LOG,MOD,PI,POWER,RAND,ROUND,SIGN,SIN,SQRT,TAN,TRUNCATE */
    ParseSql,
    PreferredDateFormats,

    PseudoColumns,
    QueryEvaluation,
    QuerySlicer,
    ReplicateQueryIndividualRecords,
    ReplicationGetDeletedBuffer,
    ReplicationMinFunction,
    ReplicationSkipGetDeleted,
    ReplicationSupportDeleted,
    ReplicationTimeCheckColumn,
    IgnoreIntervalsOnInitialReplicate,
    ReplicationTimeCheckTables,
    ReplicationSkipTables,
    ReportsGMTTime,
    ResultsIncludeSchema,
    SchemaProperty, /* schema/db (for sqlserver) to connect to by default */
    ServerSideFunctions, /* Functions to always evaluate on the server */
    SortProcedures,
    SortTables,
    SourceDatetimeStringFormat, /* string representation of Datetime sent to source */
    SourceResolvesAliases, // If false, SQLDriver may try to resolve aliases by doing string.Substring etc.
    SourceResolvesFunctions, /* All Source supported functions? outside of NumericFunctions, DateTimeFunctions, StringFunctions or those defined in the Capabilities startup*/
    SQLDialectCustomCompareOp,
    SQLCapabilityCriteria,
    StringFunctions, /* Not inclusive, if empty no function, if Null, server default functions (LEN,LEFT...etc.), if listed, then only available; if equal*=ALL*, all are available */
    SupportsAccessMultipleIdSelect, //checks if multiple 'ID' is allowed in select query
    SupportsDateLiterals,
    SupportUpsert,

    SupportDDL,
    SupportNoTableQuery,

    SupportSchemaOnlyQuery,

    SupportsMultipleCatalogs,
    SupportsMultipleSchemas,
    SupportTransaction,
    TableNameDelimiter,
    TimeDateFunctions,

    UseConnectionPooling,
    UseGMTForDates,
    UseInternalName,
    UseMappedInput, // Use Metadata Input (db mapping) when constructing stored procedure calls (what the CData server does)
    UseSSL, /* also upgrade to? */
    UseOAuth,
    XAuthProperties,
    ReplicationReplaceInvalidDatesWithNull,
    RetryWaitTime,
    MaximumRequestRetries,
    JdbcDbUrlPattern,
    Format,
    SkipProcedures,
    AggregateFunctions
    }

  /// <summary>
  /// Provides interface methods for managing batch operations.
  /// </summary>
  public interface IBatchOperationMgr {
    /// <summary>
    /// Adds a <see cref="SqlParser"/> query and a type of batch command to an <see cref="IDataStatement"/>'s batch.
    /// </summary>
    void AddBatch(SqlParser query);
    /// <summary>
    /// Adds a <see cref="SqlParser"/> query, a type of batch command and a bulk of parameters to an <see cref="IDataStatement"/>'s batch.
    /// </summary>
    void AddBatch(SqlParser query, QueryParameterCollection parameters);
    /// <summary>
    /// Reset all the batch command types added to an <see cref="IDataStatement"/>'s batch.
    /// </summary>
    void ClearBatch();
    
    /// <summary>
    /// The getters below take an index into the batch whose size GetBatchCount reports.
    /// GetBatchAffectedRows and GetBatchError with the same index describe the same entry.
    /// </summary>
    int[] ExecuteBatch();
    int GetBatchAffectedRows(int index);
    Exception GetBatchError(int index);
    int GetBatchCount();
  }

  /// <summary>
  /// CData specific connection pool, providing interface methods for managing connections.
  /// </summary>
  public interface IConnectionPool {
    IDataConnection Acquire(string connectionString);
    void ReleaseConn(IDataConnection conn);
    void ClearAll();
  }

  /// <summary>
  /// A CData specific base data access interface extends a <see cref="IDataNode"/>, responsible for executing a 
  /// query, processing metadata, and establishing the underlying connection.
  /// </summary>
  public interface IDataAccess : IDataNode {
    /// <summary>
    /// Returns an <see cref="DbOption"/> representing the current state of this <see cref="IDataAccess"/>.  
    /// </summary>
    DbOption GetDbOption();
    void SetConnection(IDataConnection connection);
    bool GetAutoCommit();
    void SetAutoCommit(bool commitOption);

    void BeginTransaction();
    void CommitTransaction();
    void RollbackTransaction();

    /// <summary>
    /// The isolation level travels as a plain int, not System.Data.IsolationLevel, so the compiler
    /// accepts any value. Implementations have to range-check it themselves.
    /// </summary>
    int GetIsolationLevel();
    void SetIsolationLevel(int level);
    /* Schema Methods */
    string[] GetCatalogs();
    SchemaInfo[] GetSchemas(string catalog);
    TableInfo[] GetTables(string catalog, string schema);
    TableInfo[] GetViews(string catalog, string schema);
    ColumnInfo[] GetColumns(string catalog, string schema, string table);

    IndexInfo[] GetIndexes(string catalog, string schema, string table);
    SpInfo[] GetProcedures(string catalog, string schema);
    SpParameterInfo[] GetProcedureParameters(string catalog, string schema, string procedure);
    
    /* query execution methods */
    IResultSet PrepareQuery(SQLQuery sqlQuery);
    /// <summary>
    /// behavior is also a plain int rather than an enum, so unknown values reach the implementation
    /// unchecked.
    /// </summary>
    IResultSet ExecuteQuery(SQLQuery sqlQuery, QueryParameterCollection commandParameters, int behavior);
    void TestConnection();
    void Connect();
    void Disconnect();

	IDataAccess GetNext();
  }

  /// <summary>
  /// Provides interface methods for metadata access and establishing the underlying connection.
  /// </summary>
  public interface IDataConnection {
    string GetCatalogName();
    string GetSchemaName();
    /* Connection Properties */
    ParameterList<string> ListConnectionPropertyNames();
    string GetConnectionProperty(string name);
    void SetConnectionProperty(string name, string value);

    /* Schema Methods */
    TableInfo[] GetTables(string catalog, string schema);
    TableInfo[] GetViews(string catalog, string schema);
    ColumnInfo[] GetColumns(string catalog, string schema, string table);
    SpInfo[] GetProcedures(string catalog, string schema);
    SpParameterInfo[] GetProcedureParameters(string catalog, string schema, string procedure);
    /* functions */
    void RegisterFunction(IFunction function);
    IFunction ResolveFunction(string name);
    IFunctionResolver GetFunctionResolver();
    ILogger GetLogger();
  }

  /// <summary>
  /// The generic CData structure without the ADO.NET inheritance for managing a specific connection to a specific language target (it encapulates the 
  /// fully implemented SQL engine and query planner).
  /// </summary>
  public interface IDataNode {
    /// <summary>
    /// IDataAccess and IDataStatement both extend IDataNode, so either kind can be the parent of
    /// the other.
    /// </summary>
    void SetParent(IDataNode parent);
    IDataNode GetParent();
  }

  /// <summary>
  /// Provides interface methods for retrieving a <see cref="SqlParser"/> query, parameters, and execute options.
  /// </summary>
  public interface IDataStatement : IDataNode {

    SqlParser GetQuery();
    int GetCommandType();
    int GetBehavior();
    QueryParameterCollection GetCommandParameters();

    void Normalize(SqlParser parser);

	IDataAccess CreateDataContextChain(DataAccessOptions options);
  }

  /// <summary>
  /// A CData interface for handling SQL functions, including the function body and the source column affected by the 
  /// function.
  /// </summary>
  /// <remarks>The <see cref="IFormula"/> employ a class structure. 
  /// Once a function name is resolved, the <see cref="IFormula"/> calls <see cref="IFunction"/> to get the result.
  /// </remarks>
  public interface IFormula {
    SqlFormulaColumn GetColumn();
    IFunction GetFunction();
    object Evaluate(object data);
  }

  /// <summary>
  /// Provides interface methods for returning the result of evaluating an SQL function.
  /// </summary>
  /// <remarks> 
  /// This <see cref="IFunction"/> will be invoked when
  /// <see cref="IFormula"/> is evaluating an SQL function. 
  /// </remarks>
  public interface IFunction {
    object Evaluate(object[] parameters);
    string GetName();
    int GetReturnDataType();
    int GetMaxArgs();
    int GetMinArgs();
    bool IsEvaluatedOnServer();
  }

  /// <summary>
  /// Provides interface methods for resolving functions and determining function types.
  /// </summary>
  public interface IFunctionResolver {
    IFunction ResolveFunction(string name);
    IFunction GetRegisteredFunction(string name);
    void Register(IFunction function);
    /// <summary>
    /// Unlike IFunction.IsEvaluatedOnServer, this check also takes a table name. One function can
    /// therefore be pushed to the server for one table and not for another.
    /// </summary>
    bool IsServerSideFunction(string tableName, string functionName);
  }

  /// <summary>
  /// Provides interface methods for starting a logger, as well as logging the query syntax for debug purpose.
  /// </summary>
  public interface ILogger {
    void Log(int logLevel, string code, string message);
    void Log(int logLevel, string code, byte[] message);
    void Log(int logLevel, string code, string format, string[] args);
  }

  /// <summary>
  /// A CData specific interface for handling multiple result sets.
  /// </summary>
	public interface IMultipleResultSet {
        bool NextResult();
    }

  /// <summary>
  /// Provides interface methods for interacting with the next page in the result cache.
  /// </summary>
  public interface INextPageWatcher {
    /// <summary>
    /// Registered on a result set through IResultSet.AddNextPageWatcher.
    /// </summary>
    void OnNextPage();
  }

  /// <summary>
  /// Provides interface methods for traversing the paged cache.
  /// </summary>
    public interface IPageResult
    {
        bool SetIndexWithinPage(int idx);
        int GetRowsInPage();
        void SetCacheSize(int size);
        int GetCacheSize();
        bool MoveToFirstPage();
        bool NextPage();
        /// <summary>
        /// When paging is not supported, the IResultSet remarks apply: the reader is expected to
        /// hold the whole result after construction.
        /// </summary>
        bool IsPagingSupport();
    }
  
  /// <summary>
  /// Provides interface methods for query evaluation.
  /// </summary>
  /// <remarks>
  /// This will return the result info indicate if the entire query can be executed on the data source ('COMPLETE'), 
  /// if the source requires pre-processing, or if the source is unsupported ('NONE').
  /// </remarks>
  public interface IQueryEvaluation {
    /// <summary>
    /// Check GetResultInfo on the returned result before using its executable query. Under Partial,
    /// GetUnsupportedElements lists the parts the source cannot run.
    /// </summary>
    IQueryEvaluationResult CanExecute(SQLQuery query);
    IDataConnection GetConnection();
    void SetConnection(IDataConnection connection);
  }

  /// <summary>
  /// Provides interface methods for different results in performing a query evaluation.
  /// </summary>
  public interface IQueryEvaluationResult {
    ResultInfo GetResultInfo();
    SQLQuery GetExecutableQuery();
    ParameterList<object> GetUnsupportedElements();
  }

  /// <summary>
  /// A CData specific interface designed for accessing a tabular results from the data source.
  /// </summary>
  /// <remarks>
	/// Relevant points:
	/// 1) A data reader should be non-instantiable using the new keyword (if required, make a static method in the derived class
	///     to create the object).
	/// 2) The IDataAdapter implementation of IResultSet (CdataAdapterResultSet) should _always_ create a new schema (or non-native 
	///     metadata besides the static constant array from its derived reader).  
	/// 3) If the data reader does not support paging, all result set iterator methods should assume that the derived data reader
	///		loads its resultset by calling its constructor and sucking in all the data.  Otherwise, it will behave differently.
	/// </remarks>
  public interface IResultSet {
    bool Previous();
    bool Next();
    bool Absolute(int row);
    void Close();
    ColumnInfo[] GetMetadata();

    object GetValue(int colIndex);
    /// <summary>
    /// dataType is a plain int code, like the return of IFunction.GetReturnDataType and the
    /// dataType taken by the ISPResultSet getters.
    /// </summary>
    object GetValue(int colIndex, int dataType);
    int GetColumnCount();
    int GetRowsAffected();

    void AddNextPageWatcher(INextPageWatcher watcher);
  }

  /// <summary>
  /// A CData interface designed for accessing a stored procedure output parameters and SP processing results.
  /// </summary>
  public interface ISPResultSet {
  /* we assume stored procedure returned resultsets are of type 
   * IResultSet */
    SpParameterInfo[] GetOutputParameters();
    object GetOutputValue(string parameterName, int dataType);
    object GetReturnValue(int dataType);
  }

  /// <summary>
  /// A convenience interface for un-boxing a generic .NET object, since C# offers only "partial" templates 
  /// compared to C++.
  /// </summary>
  public interface ISqlCloneable {
    /// <summary>
    /// Copies the contents of this structure and places them in a new structure.  
    /// </summary>
    /// <returns>A 'deep-copy' of this structure.</returns>
    object Clone();
  }


  /// <summary>
	/// Underlying engine structure for visitor pattern.
	/// </summary>
  public interface ISqlElement {
    /// <summary>
    /// Visit overloads are chosen at compile time from the static argument type. An element must
    /// pass itself with its concrete type to reach the right overload, for example Visit(this)
    /// written inside SqlTable.
    /// </summary>
    void Accept(ISqlQueryVisitor visitor);
  }

  /// <summary>
	/// Used by query's for in-place evaluation of similar columns.
	/// </summary>
  public interface ISqlExprEvaluator {
    SqlValue Evaluate(SqlExpression expr);
  }

  /// <summary>
	/// The underlying method of encapsulating the Visitor pattern.
	/// </summary>
  public interface ISqlQueryVisitor {
    /// <summary>
    /// Adding an element kind means adding an overload here, and every visitor implementation must
    /// then supply it.
    /// </summary>
    void Visit(SqlTable table);
    void Visit(SqlStatement stmt);
    void Visit(SqlColumn column);
    void Visit(SqlConditionNode criteria);
  }

  /// <summary>
  /// (Internal use only) Performs specific token parsing in the SQL engine.
  /// </summary>
	internal interface ITableMatch {
		SqlTable Create(SqlTable t);
		bool Accept(SqlTable t, TablePartType type);
	}

  /// <summary>
  /// Lists the different types of joins allowed between SQL tables or resultsets.
  /// </summary>
  public enum JoinType {
    /// <summary>
    /// A left join between SQL tables.
    /// </summary>
		LEFT,
    /// <summary>
    /// A right join between SQL tables.
    /// </summary>
		RIGHT,
    /// <summary>
    /// A full join between SQL tables.
    /// </summary>
		FULL,
    /// <summary>
    /// An inner join between SQL tables.
    /// </summary>
		INNER, 
    /// <summary>
    /// A cross join between SQL tables.
    /// </summary>
		CROSS, 
    /// <summary>
    /// A Natural Join between SQL tables.
    /// </summary>
    NATURAL, 
    /// <summary>
    /// An comma seperated join between SQL tables.
    /// </summary>
		COMMA, 
    /// <summary>
    /// A non-existant join between SQL tables (Indicates a syntax error in the query processor).
    /// </summary>
		NONE
  }

  /// <summary>
  /// (Internal use only) Lists the set of specific transformations that must be performed on a query prior to sending it into 
  /// the engine.
  /// </summary>
  public enum NormalizationOptions {
    /// <summary>
    /// The query has a jointTable operation that is written as a comma separated list.  For example, SELECT * FROM A,B,C.
    /// </summary>
    ImplicitCommaJoin,
    /// <summary>
    /// A natural join was detected that will need to be transformed into comma and criteria query.
    /// </summary>
    ImplicitNaturalJoin,
    /// <summary>
    /// (obsolete)
    /// </summary>
    ImplicitCrossJoin,
    /// <summary>
    /// An inner join was detected that will need to be transformed into comma and criteria query.  <see cref="ImplicitCommaJoin"/>
    /// </summary>
    ImplicitInnerJoin,
    /// <summary>
    /// (obsolete)
    /// </summary>
    TableExprWithQuery,
    /// <summary>
    /// An IN clause has been detected that requires a sub-Query.  <see cref="SqlConditionNode.HasSubquery"/>
    /// </summary>
    CriteriaWithSubQuery,
    /// <summary>
    /// An IN operator was detected that requires a NOT IN clause be removed.
    /// </summary>
    CriteriaWithNot, 
    /// <summary>
    /// One or more criteria elements were detected that must be normalized.  
    /// </summary>
    Criteria,
    /// <summary>
    /// One or more table aliases are noted with possably ambiguous columns that must be resolved.
    /// </summary>
    ResolveTableAlias,
    /// <summary>
    /// Criteria is present in a jointTable operation that must be transformed into a WHERE clause.
    /// </summary>
    FixUniqueAlias, 
    /// <summary>
    /// A comma seperated jointTable operation has been detected that must be transformed into a criteria and comma seperated jointTable.  
    /// </summary>
    CriteriaInJoin,
    /// <summary>
    /// A unary operator expression has been provided that must be distilled.
    /// </summary>
    OperationExpression, 

    /// <summary>
    /// A nested query with no "top-level" table name was detected, and an internal label must be appended that is searchable in the result set.
    /// </summary>
    AppendNestedQueryTableName,
    /// <summary>
    /// A right jointTable has been noted that can be flipped into a left jointTable.
    /// </summary>
    RightJoin, 
    /// <summary>
    /// Criteria was detected which can be optimized.
    /// </summary>
    MinimizeCriteria, // criteria optimization
    /// <summary>
    /// A constant is noted in the SELECT that must be converted into a formula column.
    /// </summary>
    ConstantColumn, // constant stuff
    /// <summary>
    /// A formula was detected that lacks an alias and edge cases cannot be exercised.
    /// </summary>
    FormulaAlias,
    /// <summary>
    /// A nested jointTable operation was detected that must be converted into a left jointTable between tables (left assoc.).
    /// </summary>
    NestedJoin,
    /// <summary>
    /// A "DISTINCT" term was detected in the query.
    /// </summary>
    Distinct,
    /// <summary>
    /// A redudant criteria has been detected.
    /// </summary>
    PredictTrue,
    /// <summary>
    /// Reserved for future use.
    /// </summary>
    EquiInnerJoin
  }

  /// <summary>
	/// Indicates the returned result set from a query evaluation
	/// Complete - the source can evaluate the entire query, performing pre and post processing in terms of the underyling SQL precedence system
	/// None - the source does not understand the query and it will be sent, in its entirety, to the query processing system
	/// Partial - the source understands some clauses in the query, but not others.
	/// </summary>
  public enum ResultInfo {
		/// <summary>
		/// Complete is 0, so a zero-initialized or unset ResultInfo reads as Complete and claims
		/// the source runs the whole query. Set the value explicitly.
		/// </summary>
		Complete,
		None,
		Partial
	}

  /// <summary>
  /// Indicates the sorting direction given to an ORDER BY clause.
  /// </summary>
  public enum SortOrder {
    /// <summary>
    /// The ORDER BY operator to sort in ascending order.
    /// </summary>
		Asc,
    /// <summary>
    /// The ORDER BY operator to sort in descending order.
    /// </summary>
		Desc 
	}

  /// <summary>
  /// A special DDL statement class ALTER TABLE that indicates appropriate operation on a table- e.g., adding columns, 
  /// dropping columns, or changing the names or datatypes of columns in a table.
  /// </summary>
    public enum SqlAlterOptions {
         /// <summary>
        /// Adds a column to the table.
        /// </summary>
        ADD_COLUMN,
        /// <summary>
        /// Changes the name or type of a column in the table.
        /// </summary>
        ALTER_COLUMN,
        /// <summary>
        /// Deletes a column from a table and any other COALESCE dependencies.
        /// </summary>
        DROP_COLUMN
    }

  /// <summary>
  /// Indicates the logical operator (AND, OR) used in a conjunction of expressions in a SQL query.
  /// </summary>
  public enum SqlLogicalOperator {
    /// <summary>
    /// The operator is unknown.
    /// </summary>
		Unknown, 
    /// <summary>
    /// The AND operator.
    /// </summary>
    And,
    /// <summary>
    /// The OR operator.
    /// </summary>
		Or
    /* NOT op removed by semantic analysis */
	}

  /// <summary>
  /// (Internal use only) Indicates the desired operation to use when merging two strings together.
  /// </summary>
	public enum SqlOperationType {
    /// <summary>
    /// Represents the concatenation '||' semantic type.
    /// </summary>
		CONCAT, 
    /// <summary>
    /// Represents the addition '+' semantic type.
    /// </summary>
		PLUS, 
    /// <summary>
    /// Represents the subtraction '-' semantic type.
    /// </summary>
		MINUS, 
    /// <summary>
    /// Represents theh multiplication '*' semantic type.
    /// </summary>
		MULTIPLY, 
    /// <summary>
    /// Represents the division  '/' semantic type.
    /// </summary>
		DIVIDE, 
    /// <summary>
    /// Represents the modulo '%' semantic type.
    /// </summary>
		MODULUS
    }

  /// <summary>
	///  Column type of SQL expressions.
	/// </summary>
  public enum SqlValueType {
    /// <summary>
    /// The value type is unknown and should be inferred at a later time.
    /// </summary>
    UNKNOWN,
    /// <summary>
    /// The value represents the NULL semantic of the language.
    /// </summary>
		NULL,
    /// <summary>
    /// The value contains a string value.
    /// </summary>
		STRING, 
    /// <summary>
    /// The value contains a boolean (true or false) value.
    /// </summary>
		BOOLEAN, 
    /// <summary>
    /// The value contains a double, unsigned long-long, or unsigned long value.
    /// </summary>
		NUMBER, 
    /// <summary>
    /// The value contains a date or time value.
    /// </summary>
		DATETIME,
    /// <summary>
    /// The value contains a string representing a binary array.
    /// </summary>
		BINARY
    }

  /// <summary>
  /// (Internal use only) Indicates the type of table reference in the query
  /// </summary>
	internal enum TablePartType {
    /// <summary>
    /// The table is a nested jointTable operation.
    /// </summary>
		NestedJoin,
    /// <summary>
    /// The table is a nested sub-query.
    /// </summary>
		NestedQuery,
    /// <summary>
    /// The table is a simple table with no references or subtables.
    /// </summary>
		SimpleTable,
    /// <summary>
    /// (Internal use only) The token is the defined part of a jointTable operator.
    /// </summary>
		JoinPart
    }

  /// <summary>
  /// (Internal use only) Indicates the types of tokens used in the engine after initial lexing has been performed.
  /// </summary>
  public enum TokenKind {
    /// <summary>
    /// The token is a simple SQL Identifier.
    /// </summary>
    Identifier,
    /// <summary>
    /// The token is a simple SQL Keyword (known words in the engine, like SELECT, WHERE, etc.)
    /// </summary>
    Keyword,
    /// <summary>
    /// The token is a parameter.
    /// </summary>
    Parameter,
    /// <summary>
    /// The token is a sub-string token (e.g., '' in the engine).
    /// </summary>
    Str,
    /// <summary>
    /// The token is a quoted sub-string token (e.g., [] in the engine).
    /// </summary>
    UnquotedStr,
    /// <summary>
    /// The token is a numeric literal (either signed or unsigned, rational or irrational).
    /// </summary>
    Number,
    /// <summary>
    /// The token is a boolean literal (True or False).
    /// </summary>
    Bool,
    /// <summary>
    /// The token is an operator.
    /// </summary>
    Operator,
    /// <summary>
	/// (obsolete but used to support DDL) a comment
	/// </summary>
    Comment,
    /// <summary>
    /// The token is a start of an OpenTag.
    /// </summary>
    Open,
    /// <summary>
    /// The token is the end of a closeTag.
    /// </summary>
    Close,
    /// <summary>
    /// The token is an underlying '.', known internally as a "dot" pairing.
    /// </summary>
    Dot,
    /// <summary>
    /// The token represents a NULL value in an SQL statement.
    /// </summary>
    Null,
    /// <summary>
    /// (Internal use) The token is an SQL escape initiator.
    /// </summary>
    ESCInitiator,
    /// <summary>
    /// (Internal use) The token is an SQL escape terminator.
    /// </summary>
    ESCTerminator
    }



  /// <summary>
	/// Indicates the set operation used to combine query results.
	/// </summary>
	public enum UnionType {
    /// <summary>
    /// A UNION operation.
    /// </summary>
		UNION,
    /// <summary>
    /// A UNION ALL operation.
    /// </summary>
		UNION_ALL,
    /// <summary>
    /// An EXCEPT operation.
    /// </summary>
		EXCEPT,
    /// <summary>
    /// An INTERSECT operation.
    /// </summary>
	  INTERSECT
	  }

  /// <summary>
  /// Indicates the single boundary type used in sql:2003 window functions.
  /// </summary>
  public enum WinFrameOptionType {
    /// <summary>
    /// Start or end of partition
    /// </summary>
    UNBOUNDED_PRECEDING,
    /// <summary>
    /// End of partition
    /// </summary>
    UNBOUNDED_FOLLOWING,
    /// <summary>
    /// Current row
    /// </summary>
    CURRENT_ROW,
    /// <summary>
    /// 'value' row(s) preceding or range
    /// </summary>
    PRECEDING,
    /// <summary>
    /// 'value' row(s) following or range
    /// </summary>
    FOLLOWING
  }
  
  /// <summary>
  /// Distinguishes window function frames based on range or rows
  /// </summary>
  public enum WinFrameType {
    /// <summary>
    /// ROWS
    /// </summary>
    ROWS,
    /// <summary>
    /// RANGE
    /// </summary>
    RANGE
  }
  
  }

namespace System.Data.CData.QuickBooksOnline {
  /// <summary>
  /// Represents the method that will handle the <see cref="System.Data.Common.DataAdapter.RowUpdated"/> event
  /// of a <see cref="System.Data.Common.DataAdapter"/>.
  /// </summary>
  /// <param name="sender"></param>
  /// <param name="e"></param>
  public delegate void RowUpdatedEventHandler(object sender, System.Data.Common.RowUpdatedEventArgs e);

  /// <summary>
  /// Represents the method that will handle the <see cref="System.Data.Common.DataAdapter.RowUpdating"/> event
  /// of a <see cref="System.Data.Common.DataAdapter"/>.
  /// </summary>
  /// <param name="sender"></param>
  /// <param name="e"></param>
  public delegate void RowUpdatingEventHandler(object sender, System.Data.Common.RowUpdatingEventArgs e);
  /// <summary>
  /// Internal counterparts of the two public handlers above. They take the Template event argument
  /// types instead of the System.Data.Common ones.
  /// </summary>
  internal delegate void TemplateRowUpdatedEventHandler(object sender, TemplateRowUpdatedEventArgs e);
  
  internal delegate void TemplateRowUpdatingEventHandler(object sender, TemplateRowUpdatingEventArgs e);
}

namespace nsoftware.Sys.Internal.Public
{
	using System;
	using System.Data;
	using System.Runtime.InteropServices;
	using System.ComponentModel;

	using nsoftware.Sys;
	using nsoftware.Sys.Internal;

	/// <summary>
	/// CryptoAPI key-blob header. Sequential layout gives 1 + 1 + 2 + 4 = 8 bytes in this order,
	/// and in a public-key blob it is followed directly by RSAPUBKEY. EditorBrowsable(Never) only
	/// hides these types from IntelliSense; it does not change access.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal struct BLOBHEADER
	{
		internal byte bType;
		internal byte bVersion;
		internal short reserved;
		internal int aiKeyAlg;
	}

	/// <summary>
	/// Mirrors Win32 CERT_CHAIN_POLICY_STATUS, and field order and widths are the native layout.
	/// Set cbSize from Marshal.SizeOf before the call. dwError is 0 when the policy check passes.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal struct CERT_CHAIN_POLICY_STATUS 
	{
		[MarshalAs(UnmanagedType.U4)]
		public int cbSize;
		[MarshalAs(UnmanagedType.U4)]
		public uint dwError;
		[MarshalAs(UnmanagedType.U4)]
		public uint lChainIndex;
		[MarshalAs(UnmanagedType.U4)]
		public uint lElementIndex;
		/// <summary>
		/// The pointer field makes the size depend on the process: 4 × 4 + 4 = 20 bytes in 32-bit
		/// and 4 × 4 + 8 = 24 in 64-bit. This is why cbSize cannot be a constant.
		/// </summary>
		public unsafe void* pvExtraPolicyStatus;
	};

	/// <summary>
	/// Mirrors Win32 CERT_CONTEXT. Copying this struct copies only the pointers. The encoded bytes,
	/// the CERT_INFO and the store stay in native memory and are valid only as long as the context
	/// they came from.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal unsafe struct CERT_CONTEXT {
		[MarshalAs(UnmanagedType.U4)]
		public int dwCertEncodingType;
		/// <summary>
		/// cbCertEncoded is the byte length of pbCertEncoded. The buffer has no terminator, so read
		/// exactly that many bytes.
		/// </summary>
		public byte* pbCertEncoded;
		[MarshalAs(UnmanagedType.U4)]
		public uint cbCertEncoded;
		public CERT_INFO* pCertInfo;
		public void *hCertStore;
	}
	
	/// <summary>
	/// pszObjId points at a null-terminated ANSI OID string, which can be read with
	/// Marshal.PtrToStringAnsi.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal unsafe struct CERT_EXTENSION
	{
		public byte* pszObjId;
		/// <summary>
		/// By default, bool marshals as the 4-byte Win32 BOOL, which matches the native field. A
		/// 1-byte MarshalAs would no longer match it.
		/// </summary>
		public bool fCritical;
		public CRYPT_BLOB Value;
	}

	/// <summary>
	/// Field order follows Win32 CERT_INFO. Every field here shifts the ones after it, so none may
	/// be removed or reordered.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal struct CERT_INFO
	{
		[MarshalAs(UnmanagedType.U4)]
		public uint dwVersion;
		public CRYPT_BLOB SerialNumber;
		public CRYPT_ALGORITHM_IDENTIFIER SignatureAlgorithm;
		public CRYPT_BLOB Issuer;
		/// <summary>
		/// Validity bounds as UTC FILETIME values; see MYFILETIME for joining the two halves.
		/// </summary>
		public MYFILETIME NotBefore;
		public MYFILETIME NotAfter;
		public CRYPT_BLOB Subject;
		public CERT_PUBLIC_KEY_INFO SubjectPublicKeyInfo;
		public CRYPT_BIT_BLOB IssuerUniqueId;
		public CRYPT_BIT_BLOB SubjectUniqueId;
		/// <summary>
		/// cExtension counts the CERT_EXTENSION entries at rgExtension. Valid indexes run from 0 to
		/// cExtension − 1, and 0 means there are none.
		/// </summary>
		[MarshalAs(UnmanagedType.U4)]
		public uint cExtension;
		public unsafe CERT_EXTENSION* rgExtension;
	};

	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal struct CERT_PUBLIC_KEY_INFO
	{
		public CRYPT_ALGORITHM_IDENTIFIER Algorithm;
		public CRYPT_BIT_BLOB PublicKey;
	}

	/// <summary>
	/// rgAttribute is untyped. It points to cAttribute native attribute entries, which must be read
	/// with their own native layout.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal struct CERT_REQUEST_INFO
	{
		[MarshalAs(UnmanagedType.I4)]
		public int dwVersion;
		public CRYPT_BLOB Subject;
		public CERT_PUBLIC_KEY_INFO SubjectPublicKeyInfo;
		[MarshalAs(UnmanagedType.I4)]
		public int cAttribute;
		public unsafe void* rgAttribute;
	}

	/// <summary>
	/// Both fields are bit masks, so test single bits with &amp;. A dwErrorStatus of 0 means no
	/// error bit is set.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal unsafe struct CERT_TRUST_STATUS
	{
		public int dwErrorStatus;
		public int dwInfoStatus;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal unsafe struct CRYPT_ALGORITHM_IDENTIFIER
	{
		public byte* pszObjId;
		public CRYPT_BLOB Parameters;
	}

	/// <summary>
	/// cUnusedBits counts unused low-order bits in the last byte. For example, cbData 3 with
	/// cUnusedBits 4 holds 3 × 8 − 4 = 20 significant bits.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal struct CRYPT_BIT_BLOB
	{
		public int cbData;
		public unsafe byte* pbData;
		public int cUnusedBits;
	}

	/// <summary>
	/// pbData is an IntPtr here but a byte* in CRYPT_BIT_BLOB. Both are pointer-sized, so either
	/// layout is 8 bytes in 32-bit and 16 in 64-bit, with 4 bytes of padding after cbData.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal struct CRYPT_BLOB
	{
		[MarshalAs(UnmanagedType.I4)]
		public int cbData;
		public IntPtr pbData;
	}

	/// <summary>
	/// Mirrors Win32 CRYPT_SIGN_MESSAGE_PARA. cbSize must be Marshal.SizeOf of this struct. Each
	/// count field gives the number of entries at the pointer that follows it.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal unsafe struct CRYPT_SIGN_MESSAGE_PARA {
		[MarshalAs(UnmanagedType.I4)]
		public int cbSize;
		[MarshalAs(UnmanagedType.U4)]
		public int dwMsgEncodingType;
		public CERT_CONTEXT* pSigningCert;
		public CRYPT_ALGORITHM_IDENTIFIER HashAlgorithm;
		public void* pvHashAuxInfo;
		public int cMsgCert;
		/// <summary>
		/// This is an array of certificate pointers. To send just the signing certificate, cMsgCert
		/// is 1 and rgpMsgCert points at one slot holding pSigningCert.
		/// </summary>
		public CERT_CONTEXT** rgpMsgCert;
		public int cMsgCrl;
		public void **rgpMsgCrl;
		public int cAuthAttr;
		public void* rgAuthAttr;
		public int cUnauthAttr;
		public void* rgUnauthAttr;
		[MarshalAs(UnmanagedType.U4)]
		public int dwFlags;
		[MarshalAs(UnmanagedType.U4)]
		public int dwInnerContentType;
	};

	/// <summary>
	/// pfnGetSignerCertificate is marshaled as a native function pointer. Keep a managed reference
	/// to the delegate until the native call returns, or the garbage collector may reclaim it while
	/// native code still calls it. A null delegate goes across as a null pointer.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal struct CRYPT_VERIFY_MESSAGE_PARA {
		public int cbSize;
		public int dwMsgAndCertEncodingType;
		public IntPtr hCryptProv;
		public SystemCrypto.CryptGetSignerCertificateCallbackDelegate pfnGetSignerCertificate;
		public IntPtr pvGetArg;
	};

	/// <summary>
	/// These are four distinct settings, not bits. A bit test would misread ET_Optional (3) as
	/// containing ET_Require (1), so compare with ==.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal enum EncryptionTypes
	{
		[EditorBrowsable(EditorBrowsableState.Never)] ET_None = 0x0,
		[EditorBrowsable(EditorBrowsableState.Never)] ET_Require = 0x1,
		[EditorBrowsable(EditorBrowsableState.Never)] ET_RequireMax = 0x2,
		[EditorBrowsable(EditorBrowsableState.Never)] ET_Optional = 0x3
	}

	/// <summary>
	/// Single-bit values combined with |. There is no [Flags] attribute, so ToString on a
	/// combination such as 0x5 prints the number, not the names.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal enum EntryFramingProtocols
	{
		[EditorBrowsable(EditorBrowsableState.Never)] RASFP_Ppp = 0x00000001,
		[EditorBrowsable(EditorBrowsableState.Never)] RASFP_Slip = 0x00000002,
		[EditorBrowsable(EditorBrowsableState.Never)] RASFP_Ras = 0x00000004 
	}

	/// <summary>
	/// One bit per option, from 0x1 to 0x10000. Combine with | and test with (value &amp; option)
	/// != 0. For example, RASEO_SpecificIpAddr | RASEO_SpecificNameServers = 0x2 | 0x4 = 0x6.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal enum EntryOptions
	{
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_UseCountryAndAreaCodes = 0x00000001,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_SpecificIpAddr = 0x00000002,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_SpecificNameServers = 0x00000004,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_IpHeaderCompression = 0x00000008,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_RemoteDefaultGateway = 0x00000010,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_DisableLcpExtensions = 0x00000020,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_TerminalBeforeDial = 0x00000040,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_TerminalAfterDial = 0x00000080,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_ModemLights = 0x00000100,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_SwCompression = 0x00000200,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_RequireEncryptedPw = 0x00000400,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_RequireMsEncryptedPw = 0x00000800,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_RequireDataEncryption = 0x00001000,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_NetworkLogon = 0x00002000,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_UseLogonCredentials = 0x00004000,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_PromoteAlternates = 0x00008000,
		[EditorBrowsable(EditorBrowsableState.Never)] RASEO_SecureLocalFiles = 0x00010000
	}
	
	/// <summary>
	/// Bit values, for example RASNP_NetBEUI | RASNP_Ip = 0x1 | 0x4 = 0x5.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal enum EntryProtocols
	{
		[EditorBrowsable(EditorBrowsableState.Never)] RASNP_NetBEUI = 0x00000001,
		[EditorBrowsable(EditorBrowsableState.Never)] RASNP_Ipx = 0x00000002,
		[EditorBrowsable(EditorBrowsableState.Never)] RASNP_Ip = 0x00000004
	}

	/// <summary>
	/// Values start at 1, so default(EntryTypes), which is 0, equals none of the named members.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal enum EntryTypes
	{
		[EditorBrowsable(EditorBrowsableState.Never)] RASET_Phone = 1,
		[EditorBrowsable(EditorBrowsableState.Never)] RASET_Vpn = 2,
		[EditorBrowsable(EditorBrowsableState.Never)] RASET_Direct = 3,
		[EditorBrowsable(EditorBrowsableState.Never)] RASET_Internet = 4
	}

	/// <summary>
	/// 4 + 2 + 2 + 8 = 16 bytes, the same field layout as System.Guid. Data8 supplies the trailing
	/// eight bytes.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
		internal struct GUID
		{
			public int Data1;
			public short Data2;
			public short Data3; 
			public GUIDData Data8; 
			
		}

	/// <summary>
	/// Eight one-byte fields stand in place of a native byte array. Declaration order is byte
	/// order, with head as byte 0 and byte7 as the last.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal struct GUIDData
	{
		[MarshalAs(UnmanagedType.I1)]
		public byte head; 
		[MarshalAs(UnmanagedType.I1)]
		public byte byte1; 
		[MarshalAs(UnmanagedType.I1)]
		public byte byte2; 
		[MarshalAs(UnmanagedType.I1)]
		public byte byte3; 
		[MarshalAs(UnmanagedType.I1)]
		public byte byte4; 
		[MarshalAs(UnmanagedType.I1)]
		public byte byte5; 
		[MarshalAs(UnmanagedType.I1)]
		public byte byte6; 
		[MarshalAs(UnmanagedType.I1)]
		public byte byte7;
	}

	/// <summary>
	/// The fields are private, so code outside the struct cannot read or set them by name. The
	/// value moves as one 8-byte unit.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal struct LUID
	{
		int LowPart;
		int HighPart;
	}

	/// <summary>
	/// These are the two halves of a 64-bit count of 100-nanosecond intervals from the FILETIME
	/// epoch. Combine them as ((long)dwHighDateTime &lt;&lt; 32) | dwLowDateTime before calling
	/// DateTime.FromFileTimeUtc. For example, high 1 and low 0 is 2^32 intervals, about 429.5
	/// seconds.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
		internal struct MYFILETIME 
		{
			[MarshalAs(UnmanagedType.U4)]
			public uint dwLowDateTime;
			[MarshalAs(UnmanagedType.U4)]
			public uint dwHighDateTime;
		};

	/// <summary>
	/// Set dwSize from Marshal.SizeOf at run time. The three IntPtr fields make the struct 6 × 4 + 3
	/// × 4 = 36 bytes in 32-bit, but 4 + 4 padding + 8 + 5 × 4 + 2 × 8 = 56 bytes in 64-bit.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal struct MY_RASDIALDLG
	{
		[MarshalAs(UnmanagedType.I4)]
		public int dwSize;
		public IntPtr hwndOwnder;
		[MarshalAs(UnmanagedType.I4)]
		public int dwFlags;
		[MarshalAs(UnmanagedType.I4)]
		public int xDlg;
		[MarshalAs(UnmanagedType.I4)]
		public int yDlg;
		[MarshalAs(UnmanagedType.I4)]
		public int dwSubEntry;
		[MarshalAs(UnmanagedType.I4)]
		public int dwError;
		public IntPtr reserved1;
		public IntPtr reserved2;
	}

	/// <summary>
	/// Single-bit values 1, 2, 4 and 8, so each can be tested with &amp; in a combined value.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal enum NodeTypes
	{
		[EditorBrowsable(EditorBrowsableState.Never)] BROADCAST_NODETYPE = 1,
		[EditorBrowsable(EditorBrowsableState.Never)] PEER_TO_PEER_NODETYPE = 2,
		[EditorBrowsable(EditorBrowsableState.Never)] MIXED_NODETYPE = 4,
		[EditorBrowsable(EditorBrowsableState.Never)] HYBRID_NODETYPE = 8
	}

	/// <summary>
	/// Values are implicit and follow declaration order: RASCS_OpenPort is 0 and each later member
	/// adds 1, up to RASCS_LogonNetwork at 21. Inserting or moving a member changes every value
	/// after it, and the values then stop matching the native RAS state codes.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal enum RASCONNSTATE
	{
	// RASSTATE - Enum of connection states
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_OpenPort = 0,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_PortOpened,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_ConnectDevice,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_DeviceConnected,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_AllDevicesConnected,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_Authenticate,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_AuthNotify,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_AuthRetry,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_AuthCallback,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_AuthChangePassword,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_AuthProject,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_AuthLinkSpeed,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_AuthAck,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_ReAuthenticate,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_Authenticated,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_PrepareForCallback,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_WaitForModemReset,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_WaitForCallback,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_Projected,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_StartAuthentication,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_CallbackComplete,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_LogonNetwork,
		
		/// <summary>
		/// The implicit count continues here: RASCS_SubEntryConnected is 22 and
		/// RASCS_SubEntryDisconnected is 23.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_SubEntryConnected,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_SubEntryDisconnected,

		/// <summary>
		/// Refers to RASCS_PAUSED, declared further down, which C# allows. The next three members
		/// continue from it at 0x1001, 0x1002 and 0x1003.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_Interactive = RASCS_PAUSED,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_RetryAuthentication,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_CallbackSetByCaller,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_PasswordExpired,
		/// <summary>
		/// RASCS_Connected is RASCS_DONE, 0x2000, and RASCS_Disconnected follows at 0x2001.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_Connected = RASCS_DONE,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_Disconnected,

		/// <summary>
		/// These two are declared last, but they fix the values of the paused and done groups
		/// above. Each shares its value with another member, so Enum.GetName or ToString for 0x1000
		/// or 0x2000 may return either name.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_PAUSED = 0x1000,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCS_DONE = 0x2000
	}

	/// <summary>
	/// Single bits; all three credentials together are 0x1 | 0x2 | 0x4 = 0x7.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal enum RASCREDMASK
	{
		[EditorBrowsable(EditorBrowsableState.Never)] RASCM_UserName = 0x00000001,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCM_Password = 0x00000002,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCM_Domain = 0x00000004
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Ansi, Pack=1)]
	internal struct RASIPADDR {
		[MarshalAs(UnmanagedType.U1)]
		public byte FirstOctet;
		[MarshalAs(UnmanagedType.U1)]
		public byte SecondOctet;
		[MarshalAs(UnmanagedType.U1)]
		public byte ThirdOctet;
		[MarshalAs(UnmanagedType.U1)]
		public byte FourthOctet;
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	internal enum RASNOTIFICATION
	{
	// RAS connection notification flags
		[EditorBrowsable(EditorBrowsableState.Never)] RASCN_Connection = 0x00000001,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCN_Disconnection = 0x00000002,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCN_BandwidthAdded = 0x00000004,
		[EditorBrowsable(EditorBrowsableState.Never)] RASCN_BandwidthRemoved = 0x00000008,
		/// <summary>
		/// RASCN_All is the OR of the four flags above, 0x1 | 0x2 | 0x4 | 0x8 = 0xF. A new flag
		/// would also have to be added here.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)] RASCN_All = 0x0000000F
	}

	/// <summary>
	/// Fourteen single-bit options from 0x1 to 0x2000, combined with | into one mask.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal enum RDEOptions
	{
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_UsePrefixSuffix                = 0x00000001,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_PausedStates                    = 0x00000002,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_IgnoreModemSpeaker                = 0x00000004,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_SetModemSpeaker                = 0x00000008,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_IgnoreSoftwareCompression        = 0x00000010,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_SetSoftwareCompression        = 0x00000020,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_DisableConnectedUI            = 0x00000040,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_DisableReconnectUI            = 0x00000080,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_DisableReconnect                = 0x00000100,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_NoUser                        = 0x00000200,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_PauseOnScript                    = 0x00000400,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_Router                        = 0x00000800,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_CustomDial                    = 0x00001000,
		[EditorBrowsable(EditorBrowsableState.Never)] RDEOPT_UseCustomScripting            = 0x00002000
	}

	/// <summary>
	/// In a CryptoAPI public-key blob, this 12-byte struct follows the 8-byte BLOBHEADER, and the
	/// modulus follows it. A bitlen of 2048 means 2048 / 8 = 256 modulus bytes starting at offset 8
	/// + 12 = 20. pubexp holds the public exponent as a number, for example 65537.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[StructLayout(LayoutKind.Sequential)]
	internal struct RSAPUBKEY 
	{
		[MarshalAs(UnmanagedType.U4)]
		public int magic;
		[MarshalAs(UnmanagedType.U4)]
		public int bitlen;
		[MarshalAs(UnmanagedType.U4)]
		public int pubexp;
	};

	/// <summary>
	/// rasconnstate carries a RASCONNSTATE value as an int, so cast it before comparing. If this
	/// delegate is handed to native code, keep a reference to it for as long as callbacks can
	/// arrive.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal delegate void RasDialFunc(int unMsg, int rasconnstate, int dwError);
}
