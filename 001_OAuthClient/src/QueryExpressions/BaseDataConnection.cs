/*
 * Implements the shared core of a data connection: it keeps the connection-string properties in
 * one dictionary, opens and closes the underlying data-access layer, and answers metadata requests
 * for catalogs, schemas, tables, views, columns, indexes, procedures and their parameters. Open
 * runs OpenConnection, which loads settings in a fixed order, connects, fills in default catalog
 * and schema, and only then registers the instance in ConnectionPool and marks it connected.
 * Metadata calls first check the per-connection CacheManager2, fall back to IDataAccess on a miss,
 * rename results for UpperCaseIdentifiers, ReturnCatalog and ReturnSchema, and write them back to
 * the cache. Most metadata fetches serialize on the static SyncRoot, which every instance shares,
 * while GetColumns locks per table name. The lower part maps the tables and columns a parsed
 * SqlStatement refers to, including WITH clauses, joins and wildcards.
 */
using System;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;

using EvdeFen.Sql;

namespace OAuthClient {
	internal abstract partial class BaseDataConnection : IDataConnection, CacheLogger {
		/// <summary>
		/// Created lazily by GetDataAccess or Connect and reused afterwards; ResetConnectionState
		/// sets it back to null so the next use builds a fresh data-access object from the current
		/// properties.
		/// </summary>
		private IDataAccess _dataAccessCache;
		/// <summary>
		/// Created in the constructor before any property is stored, because
		/// StoreConnectionProperty calls BuildCacheKey on it; all metadata lookups key their
		/// entries with SqlTable values built by GetTable.
		/// </summary>
		private CacheManager2 metadataCache;
		/// <summary>
		/// Assigned by SetupLogging only when a log target resolves; Close calls r on it and drops
		/// it after the final "Closed" message has been logged through it.
		/// </summary>
		private FileLogger log;
		/// <summary>
		/// ResetConnectionState asks this monitor to close its result sets before the rest of the
		/// state is cleared.
		/// </summary>
		private ResultContext connectionMonitor;
		private ResultInfoStore resultInfoStore;
		/// <summary>
		/// Built on first use by GetDbOption and cleared by ResetConnectionState, so each open gets
		/// an option set built at that time.
		/// </summary>
		private DbOption options;
		/// <summary>
		/// Built once by GetReadDateSettings from the properties present at that moment; later
		/// property changes take effect only after ResetConnectionState clears it.
		/// </summary>
		private ValueFormatter readDateSettings;
		/// <summary>
		/// Same lifetime as readDateSettings: built on first GetWriteDateSettings call and reused
		/// until ResetConnectionState clears it.
		/// </summary>
		private ValueFormatter writeDateSettings;

		public abstract ConnectionInfo BuildConnectionInfo();

		/// <summary>
		/// Delegates with a null connection string, so the instance starts with an empty property
		/// set.
		/// </summary>
		public BaseDataConnection() : this(null) {
		}

		public int defaultPriority = -1;
		/// <summary>
		/// Every property read and write goes through this dictionary; keys are normalized by
		/// StoreConnectionProperty, values are usually strings, and ResetConnectionState replaces
		/// it with an empty one on close.
		/// </summary>
		private CacheDictionary<string, object> connectionStringProperties = new CacheDictionary<string, object>();
		private ConnectionStringBuilder connectionSettings = new ConnectionStringBuilder();
		/// <summary>
		/// Key under which OpenConnection registers this instance in ConnectionPool and under which
		/// ResetConnectionState removes it again; also used to build the sink log target.
		/// </summary>
		private string instanceId = IdGenerator.P();
		/// <summary>
		/// Sequential id from GenerateConnectionId; it prefixes every logger line and is what the
		/// "_userconnection" pseudo-property returns.
		/// </summary>
		private string connectionId = null;
		/// <summary>
		/// Set to true only as the last step of OpenConnection, so it stays false if any opening
		/// step throws; it decides whether properties can still be changed and whether the catalog
		/// and schema fallbacks apply.
		/// </summary>
		private bool connected = false;
		private LogSink logSink = null;
		private TraceWriter traceWriter = null;
		/// <summary>
		/// Defaults used unless SetValueModes finds an "emptyvaluemode" or "nullvaluemode" property
		/// while opening.
		/// </summary>
		internal ColumnModeFlags emptyValueMode = ColumnModeFlags.AsEmpty;
		internal ColumnModeFlags nullValueMode = ColumnModeFlags.AsNull;
		/// <summary>
		/// Backs RegisterFunction, ResolveFunction and GetFunctionResolver;
		/// ConfigureCustomFunctions passes it the allowcustomfunctions setting during open.
		/// </summary>
		private FunctionRegistry functionRegistry = new FunctionRegistry();
		private bool bypassed = false;
		/// <summary>
		/// CloseSession closes it and drops the reference; Close calls that before disconnecting.
		/// </summary>
		private CachedResultSetBase session = null;

		/// <summary>
		/// The connection id is taken from the shared counter first, then the metadata cache is
		/// created, and only then are the settings fed the connection string, so anything storing
		/// properties already finds metadataCache in place.
		/// </summary>
		public BaseDataConnection(string connectionString) {
			connectionId = GenerateConnectionId();
			metadataCache = new CacheManager2(this);
			this.connectionSettings.U(connectionString);
		}

		/// <summary>
		/// Resolves the catalog from the property named by the CatalogProperty option, or "catalog"
		/// when that option is empty. Example: an open connection with no catalog property gets
		/// null here, skips the not-connected fallback, and returns "" after the empty check; the
		/// same state before opening returns the DefaultCatalog option or the fixed literal
		/// instead.
		/// </summary>
		public string GetCatalogName() {
			string mappedProperty = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.CatalogProperty);
			string result;
			if (StringHelper.IsNullOrEmpty(mappedProperty)) {
				result = GetConnectionProperty("catalog");
			} else {
				result = GetConnectionProperty(mappedProperty);
			}
			// The fallback applies only while connected is false, which includes the whole of
			// OpenConnection; EnsureDefaultCatalogAndSchema relies on it to store a catalog name
			// when none was given.
			if (!connected && result == null) {
				// If the connection hasn't been opened yet, the connection properties may not have been loaded yet
				string defaultCatalog = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.DefaultCatalog);
				if (!StringHelper.IsNullOrEmpty(defaultCatalog)) {
					result = defaultCatalog;
				} else {
					result = "EvdeFen";
				}
			}
			if (StringHelper.IsNullOrEmpty(result)) {
				result = "";
			}
			// Upper-casing happens after every fallback, so literal and option defaults are
			// upper-cased too when UpperCaseIdentifiers is set.
			if (IsUpperCaseIdentifiers()) {
				result = result.ToUpper();
			}
			return result;
		}

		/// <summary>
		/// Checks GetSchemaSetting first, which is non-empty only when AllowMultipleSchemas is on
		/// and "schema" or "profile" is set, then the mapped schema property or "schema". Unlike
		/// the catalog, an open connection with no schema setting returns null, which is why the
		/// upper-casing step checks for null.
		/// </summary>
		public string GetSchemaName() {
			string result = GetSchemaSetting();
			if (result == null || result.Length <= 0) {
				string mappedProperty = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.SchemaProperty);
				if (StringHelper.IsNullOrEmpty(mappedProperty)) {
					result = GetConnectionProperty("schema");
				} else {
					result = GetConnectionProperty(mappedProperty);
				}
			}
			if (!connected && result == null) {
				// If the connection hasn't been opened yet, the connection properties may not have been loaded yet
				result = "QuickBooksOnline";
			}
			if (IsUpperCaseIdentifiers() && result != null) {
				result = result.ToUpper();
			}
			return result;
		}

		public bool IsOpen() {
			bool result = connected;
			return result;
		}

		/// <summary>
		/// A null or empty prefix matches every key, so the call then empties the whole property
		/// dictionary; otherwise only keys starting with the prefix (case-sensitive StartsWith) are
		/// removed.
		/// </summary>
		protected internal void RemovePropertiesWithPrefix(string prefix) {
			KeyIterator keys = connectionStringProperties.GetKeys();
			while (keys.HasNext()) {
				string propertyName = (string)keys.Next();
				if (!StringHelper.IsNullOrEmpty(prefix) && !propertyName.StartsWith(prefix))
					continue;

				connectionStringProperties.Remove(propertyName);
			}
		}

		/// <summary>
		/// Errors from closing the session are swallowed and the reference is cleared either way,
		/// so Close always goes on to disconnect.
		/// </summary>
		protected internal void CloseSession() {
			if (session != null) {
				try {
					session.Close();
				} catch (Exception) {
				}
				session = null;
			}
		}

		/// <summary>
		/// The edition is read before connecting so it can appear in the failure message too. On
		/// failure the message and the connection string with secrets masked are logged at level 0
		/// and the error is rethrown as a ConnectionException; on success the same details go out
		/// at level 1. With ConnectOnOpen set, VerifyConnection runs an extra connectivity test
		/// after the open has succeeded.
		/// </summary>
		public virtual void Open() {
			SchemaXmlBuilder message = new SchemaXmlBuilder();
			string edition = this.connectionSettings.U();
			try {
				OpenConnection();
			} catch (Exception e) {
				message.Append("Failed to open QuickBooksOnline connection. Version: [17.0.6556.0].");
				if (!StringHelper.IsNullOrEmpty(edition)) {
					message.Append(" Edition: [" + edition + "].");
				}
				// Level 0 passes LogMessage's verbosity check for any verbosity of 0 or more, so
				// open failures reach the trace output in practice.
				LogMessage(message.ToString(), 0);
				LogMessage("Connection String: " + GetConnectionStringForLog(), 0);
				throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
			}
			message.Append(MessageFormatter.Format("Opened {0} connection. Version: {1}.", new object[] { "QuickBooksOnline", "17.0.6556.0" }));
			if (!StringHelper.IsNullOrEmpty(edition)) {
				message.Append(" ").Append(MessageFormatter.Format("Edition: [{0}].", new object[] { edition }));
			}
			LogMessage(message.ToString(), 1);
			LogMessage(MessageFormatter.Format("Connection String: {0}", new object[] { GetConnectionStringForLog() }), 1);
			if (GetBoolConnectionProperty("ConnectOnOpen", false)) {
				VerifyConnection();
			}
		}

		/// <summary>
		/// Disconnect and state reset run only for an open connection, so closing twice or closing
		/// an unopened instance just logs "Closed". Disconnect swallows its own errors, so the
		/// catch here mostly reports failures from ResetConnectionState. The logger is released
		/// last so the closing messages are still written to it.
		/// </summary>
		public virtual void Close() {
			CloseSession();
			try {
				if (connected) {
					Disconnect();
					ResetConnectionState();
				}
			} catch (Exception e) {
				LogMessage("Failed to close QuickBooksOnline connection. " + StringHelper.MessageOrEmpty(e), 1);
				throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
			}
			LogMessage(MessageFormatter.Format("Closed {0} connection.", new object[] { "QuickBooksOnline" }), 1);
			if (log != null) {
				log.r();
				log = null;
			}
		}

		/// <summary>
		/// A CacheException from TestConnection is rethrown unchanged; any other exception is
		/// wrapped as a ConnectionException, so callers only see CacheException.
		/// </summary>
		public void VerifyConnection() {
			IDataAccess da = GetDataAccess();
			try {
				da.TestConnection();
			}
			catch (CacheException ap) {
				throw ap;
			}
			catch (Exception e) {
				throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
			}
		}

		/// <summary>
		/// When the SupportsMultipleCatalogs option is off, the data layer is not asked at all and
		/// the single catalog from GetCatalogName is returned as a one-element array.
		/// </summary>
		public string[] ListCatalogs() {
			string[] list = null;

			if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportsMultipleCatalogs, false)) {
				try {
					list = GetDataAccess().GetCatalogs();
				}
				catch (Exception e) {
					LogMessage(MessageFormatter.Format("Error: {0}", new object[] { StringHelper.MessageOrEmpty(e) }), 1);
					throw e;
				}
			} else {
				list = new string[] { GetCatalogName() };
			}

			return list;
		}

		/// <summary>
		/// With SupportsMultipleSchemas off, no data-layer call is made and a single schema is
		/// synthesized. Otherwise the work runs under the shared SyncRoot, checks the cache when
		/// "cachemetadataschema" (default from the CacheMetadataSchemas option, true) allows it,
		/// and on a miss asks the data layer and caches the result.
		/// </summary>
		public SchemaInfo[] GetSchemas(string catalogName) {
			SchemaInfo[] list = null;
			if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportsMultipleSchemas, false)) {
				try {
					lock (SyncRoot) {
						IDataAccess data = GetDataAccess();

						// first, check the cache
						if (GetBoolConnectionProperty("cachemetadataschema", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataSchemas, true))) {
							metadataCache.ScheduleCacheCleanup();
							list = metadataCache.GetCachedSchemas(catalogName);
						}

						// if cache doesn't have that information, retrieve it
						if (list == null) {
							list = data.GetSchemas(catalogName);

							if (GetBoolConnectionProperty("cachemetadataschema", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataSchemas, true))) {
								// A request for all catalogs is cached per catalog, so later calls
								// for one catalog hit the cache; schemas whose catalog name is
								// null are left out of these per-catalog entries.
								if (catalogName == null) {
									CacheDictionary<string, string> catalogs = new CacheDictionary<string, string>();
									foreach (SchemaInfo schema in list) {
										string catalog = schema.GetCatalogName();
										if (catalog != null) {
											// Keying by the upper-cased name merges catalogs that
											// differ only in case into one group, which is then
											// cached under a single spelling; the grouping below
											// compares case-insensitively for the same reason.
											catalogs.Put(catalog.ToUpper(), catalog);
										}
									}
									KeyIterator keys = catalogs.GetKeys();
									while (keys.HasNext()) {
										string realCat = catalogs.Get((string)keys.Next());
										ParameterList<SchemaInfo> rs = new ParameterList<SchemaInfo>();
										foreach (SchemaInfo schema in list) {
											string cat = schema.GetCatalogName();
											if (cat != null && StringHelper.EqualsIgnoreCase(cat, realCat)) {
												rs.Add(schema);
											}
										}
										metadataCache.SetCachedSchemas(realCat, rs.ToArray());
									}
								} else {
									metadataCache.SetCachedSchemas(catalogName, list);
								}
							}
						}
					}
				}
				catch (Exception e) {
					LogMessage(MessageFormatter.Format("Error: {0}", new object[] { StringHelper.MessageOrEmpty(e) }), 1);
					throw e;
				}
			} else {
				string owner;
				// The owner follows the schema setting only when AllowMultipleSchemas is on;
				// otherwise the fixed default schema name is reported whatever was configured.
				if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.AllowMultipleSchemas, false)) {
					owner = GetSchemaName();
				} else {
					owner = "QuickBooksOnline";
				}
				list = new SchemaInfo[] {
					new SchemaInfo(GetCatalogName(), owner, null)
				};
			}
			return list;
		}

		/// <summary>
		/// Passes a null name so FetchTables returns every table; name filtering is done by
		/// GetTableList.
		/// </summary>
		public virtual TableInfo[] GetTables(string catalogName, string schemaName) {
			TableInfo[] tables = FetchTables(catalogName, schemaName, null);
			return tables;
		}

		/// <summary>
		/// Passes a null name so FetchViews returns every view of the catalog and schema.
		/// </summary>
		public virtual TableInfo[] GetViews(string catalogName, string schemaName) {
			TableInfo[] views = FetchViews(catalogName, schemaName, null);
			return views;
		}

		/// <summary>
		/// Locks on CacheManager2.GetKeyLock(tableName) instead of SyncRoot, so column lookups for
		/// different tables can run in parallel. On a cache miss the source may return columns of
		/// several tables; each group is renamed and cached under its own table, and the group
		/// matching the requested name is returned. An empty result raises a ConnectionException,
		/// since no columns means the table is unknown.
		/// </summary>
		public virtual ColumnInfo[] GetColumns(string catalogName, string schemaName, string tableName) {
			SchemaXmlBuilder sb = new SchemaXmlBuilder();
			sb.Append(MessageFormatter.Format("Executed column schema query: [{0}],", new object[] { tableName }));

			long startTime = Timer2.ClockMillis();
			int level = 1;
			try {
				object synchronizationObject = CacheManager2.GetKeyLock(tableName);
				lock (synchronizationObject) {
					bool suppressSchemaQuery = false;
					ColumnInfo[] unfiltered = null;
					ColumnInfo[] list = null;

					metadataCache.ScheduleCacheCleanup();
					// The "cachemetadatatablecolumns" property decides cache use, defaulting to
					// the CacheMetadataTableColumns option and then to true.
					if (GetBoolConnectionProperty("cachemetadatatablecolumns", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataTableColumns, true))) {
						// first, check the cache
						unfiltered = metadataCache.GetCachedColumns(GetTable(catalogName, schemaName, tableName));
					}
					if (unfiltered == null) {
						LogMessage(MessageFormatter.Format("Executing column schema query: [{0}].", new object[] { tableName }), 2);
						if (!StringHelper.IsNullOrEmpty(tableName)) {
							suppressSchemaQuery = ColumnInfoFactory.k(tableName);
						}

						// if the cache is disabled or the first result isn't in cache, retrieve the schema from the database
						IDataAccess data;
						// When suppressSchemaQuery is set, columns come from a MetadataDataAccess
						// bound to this connection instead of the normal data layer, and the
						// results are not written to the column cache further down.
						if (suppressSchemaQuery) {
							data = new MetadataDataAccess();
							data.SetConnection(this);
						} else {
							data = GetDataAccess();
							// The "cachemetadata" property wraps the data layer in
							// CachingDataAccess; the same wrapping is used by the other metadata
							// fetches.
							if (GetBoolConnectionProperty("cachemetadata", false)) {
								data = new CachingDataAccess(this, data);
							}
						}

						unfiltered = data.GetColumns(catalogName, schemaName, tableName);

						ParameterList<ColumnInfo[]> parts = new ParameterList<ColumnInfo[]>();
						// With AllowListExtraColumns on, columns are grouped by lower-cased table
						// name and renumbered from 0 within each group. The counter is reset only
						// when a group is first created, so ordinals run 0, 1, 2… per table only
						// when each table's columns arrive contiguously: for tables A, A, B the
						// ordinals are 0, 1, 0.
						if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.AllowListExtraColumns)) {
							// organize retrieved results into the different tables
							CacheDictionary<string, ParameterList<ColumnInfo>> tables = new CacheDictionary<string, ParameterList<ColumnInfo>>();
							int index = 0;
							foreach (ColumnInfo col in unfiltered) {
								string tName = col.GetTableName();
								if (StringHelper.IsNullOrEmpty(tableName)) {
									tName = tableName;
								}

								string key = tName.ToLower();
								ParameterList<ColumnInfo> current;
								if (tables.ContainsKey(key)) {
									current = tables.Get(key);
								} else {
									current = new ParameterList<ColumnInfo>();
									tables.Put(key, current);
									index = 0;
								}

								current.Add(new ColumnInfo(index++, col));
							}
							KeyIterator names = tables.GetKeys();
							while (names.HasNext()) {
								ParameterList<ColumnInfo> col = tables.Get((string)names.Next());
								parts.Add(col.ToArray());
							}
						} else {
							parts.Add(unfiltered);
						}

						// cache for each different table found
						using (ItemEnumerator<ColumnInfo[]> iter = parts.GetItems()) {
							while (iter.MoveNext()) {
								ColumnInfo[] current = (ColumnInfo[])iter.Current;

								bool ucc = IsUpperCaseIdentifiers();
								bool returnCatalog = GetBoolConnectionProperty("ReturnCatalog", true);
								bool returnSchema = GetBoolConnectionProperty("ReturnSchema", true);
								// Copies are built only when something has to change: upper-casing
								// is on, or catalog or schema must be blanked. Every other column
								// field is carried over unchanged.
								if (ucc || !returnCatalog || !returnSchema) {
									ParameterList<ColumnInfo> currentCopy = new ParameterList<ColumnInfo>();

									// rename catalog and schema if needed
									foreach (ColumnInfo ci in current) {
										string catalogName2 = ci.GetCatalogName();
										string schemaName2 = ci.GetSchemaName();
										string tableName2 = ci.GetTableName();
										string columnName = ci.GetColumnName();
										if (!returnCatalog) {
											catalogName2 = null;
										}
										if (!returnSchema) {
											schemaName2 = null;
										}
										if (ucc) {
											catalogName2 = ConvertName(catalogName2);
											schemaName2 = ConvertName(schemaName2);
											tableName2 = ConvertName(tableName2);
											columnName = ConvertName(columnName);
										}
										ColumnInfo c = new ColumnInfo(ci.GetOrdinal(), ci.GetId(), catalogName2, schemaName2, tableName2, columnName, ci.GetDataType(), ci.GetColumnSize(), ci.GetPrecision(), ci.GetScale(), ci.GetDataTypeName(), ci.GetIsDbGenerated(), ci.GetIsOwnedByDB(), ci.GetIsHidden(), ci.GetIsNullable(), ci.GetIsReadonly(), ci.GetIsKey(), ci.GetIsAutoIncrement(), ci.GetDescription(), ci.GetReference(), ci.GetExtraInfo());
										currentCopy.Add(c);
									}

									current = currentCopy.y(typeof(ColumnInfo));
								}

								string partTableName = null;
								string internalTableName = null;
								// The part's table name and its "InternalTableName" extra info
								// come from the first column; an empty part falls back to the
								// requested name so it can still be matched and cached.
								if (current.Length > 0) {
									partTableName = current[0].GetTableName();
									internalTableName = current[0].GetExtraInfo("InternalTableName");
								}
								if (StringHelper.IsNullOrEmpty(partTableName)) {
									partTableName = tableName;
								}

								// keep the part that belongs to the requested table
								if (list == null && tableName != null) {
									if (StringHelper.EqualsIgnoreCase(internalTableName, tableName)) {
										partTableName = current[0].GetTableName();
										list = current;
									} else if (StringHelper.EqualsIgnoreCase(partTableName, tableName)) {
										list = current;
									}
								}
								if (!suppressSchemaQuery && GetBoolConnectionProperty("cachemetadatatablecolumns", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataTableColumns, true))) {
									// An existing cache entry for the part is never overwritten,
									// so an earlier cached column list wins over a refetch.
									if (metadataCache.GetCachedColumns(GetTable(catalogName, schemaName, partTableName)) == null) {
										metadataCache.SetCachedColumns(GetTable(catalogName, schemaName, partTableName), current);
									}
								}
							}
						}
					} else {
						// On a cache hit the cached array is returned as is and the messages go
						// out at level 4, so they appear only at verbosity 4 or higher.
						list = unfiltered;
						level = 4;
						LogMessage(MessageFormatter.Format("Executing column schema query: [{0}].", new object[] { tableName }), level);
					}

					// if there was no data, the table doesn't exist, so raise an error
					if (list == null || list.Length <= 0) {
						throw CacheErrors.Q("ConnectionException", "Unable to retrieve columns for table [{0}].", new object[] { tableName });
					}

					long time = Timer2.ClockMillis();
					// The count is that of every column the source returned, not just the
					// requested part: 12 columns over two tables with 5 in the requested one logs
					// "12 results".
					sb.Append(" ").Append(MessageFormatter.Format("Success: {0} results ({1} ms).", new object[] { unfiltered.Length, time - startTime }));
					LogMessage(sb.ToString(), level);
					return list;
				}
			}
			catch (Exception e) {
				sb.Append(" ").Append(MessageFormatter.Format("Error: {0}", new object[] { StringHelper.MessageOrEmpty(e) }));
				LogMessage(sb.ToString(), 1);
				throw e;
			}
		}

		/// <summary>
		/// Primary-key entries are built from the table's key columns, named after the upper-cased
		/// table plus "_PRIMARYKEY" and numbered from 1 (table "Invoice" with key "Id" gives
		/// "INVOICE_PRIMARYKEY", ordinal 1). Data-layer indexes are added unless their column
		/// already has a primary-key entry. The combined list is renamed like the other metadata
		/// and cached per table under "cachemetadataindex".
		/// </summary>
		public virtual IndexInfo[] GetIndexes(string catalogName, string schemaName, string tableName) {
			SchemaXmlBuilder sb = new SchemaXmlBuilder();
			sb.Append(MessageFormatter.Format("Executed indexes schema query: [{0}],", new object[] { tableName }));

			long startTime = Timer2.ClockMillis();
			try {
				lock (SyncRoot) {
					IndexInfo[] allIndexes = null;

					// first, check the cache
					if (GetBoolConnectionProperty("cachemetadataindex", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataIndex, true))) {
						metadataCache.ScheduleCacheCleanup();
						allIndexes = metadataCache.GetCachedIndexes(GetTable(catalogName, schemaName, tableName));
					}

					// if the cache is disabled or this isn't in the cache, get the indexes from the data layer
					if (allIndexes == null) {
						ParameterList<string> primaryKeys = new ParameterList<string>();
						ParameterList<IndexInfo> indexes = new ParameterList<IndexInfo>();

						// the primary keys come from the key columns
						ColumnReferenceSet columns = GetKeyColumns(catalogName, schemaName, tableName);
						int index = 0;
						using (ItemEnumerator<ColumnInfo> iter = columns.GetInnerList().GetItems()) {
							while (iter.MoveNext()) {
								ColumnInfo column = iter.Current;
								if (column.GetIsKey()) {
									IndexInfo i = new IndexInfo(column.GetCatalogName(), column.GetSchemaName(), column.GetTableName(), column.GetTableName().ToUpper() + "_PRIMARYKEY", column.GetColumnName(), true, true, 3, "A", ++index, null);
									primaryKeys.Add(column.GetColumnName().ToLower());
									indexes.Add(i);
								}
							}
						}

						// if the data layer supports indexes, retrieve those to add to the index list
						IDataAccess dataAccess = GetDataAccess();
						if (GetBoolConnectionProperty("cachemetadata", false)) {
							dataAccess = new CachingDataAccess(this, dataAccess);
						}
						try {
							IndexInfo[] otherIndexes = dataAccess.GetIndexes(catalogName, schemaName, tableName);
							foreach (IndexInfo i in otherIndexes) {
								// The comparison uses the lower-cased column names collected
								// above, so an index on "ID" is skipped when "Id" is already a
								// primary key.
								if (!primaryKeys.Contains(i.GetColumnName().ToLower())) {
									indexes.Add(i);
								}
							}
						} catch (NotSupportedException) { }
						allIndexes = indexes.y(typeof(IndexInfo));

						bool ucc = IsUpperCaseIdentifiers();
						bool returnCatalog = GetBoolConnectionProperty("ReturnCatalog", true);
						bool returnSchema = GetBoolConnectionProperty("ReturnSchema", true);
						if (ucc || !returnCatalog || !returnSchema) {
							ParameterList<IndexInfo> currentCopy = new ParameterList<IndexInfo>();

							// rename catalog and schema if needed
							foreach (IndexInfo ii in allIndexes) {
								string catalogName2 = ii.GetCatalogName();
								string schemaName2 = ii.GetSchemaName();
								string tableName2 = ii.GetTableName();
								string columnName = ii.GetColumnName();
								if (!returnCatalog) {
									catalogName2 = null;
								}
								if (!returnSchema) {
									schemaName2 = null;
								}
								if (ucc) {
									catalogName2 = ConvertName(catalogName2);
									schemaName2 = ConvertName(schemaName2);
									tableName2 = ConvertName(tableName2);
									columnName = ConvertName(columnName);
								}
								IndexInfo i = new IndexInfo(catalogName2, schemaName2, tableName2, columnName, columnName, ii.GetIsprimary(), ii.GetIsUnique(), ii.GetType(), ii.GetSortOrder(), ii.GetOrdinal(), null);
								currentCopy.Add(i);
							}

							allIndexes = currentCopy.y(typeof(IndexInfo));
						}

						// As with columns, an existing cache entry is left in place and only a
						// missing one is written.
						if (GetBoolConnectionProperty("cachemetadataindex", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataIndex, true))) {
							if (metadataCache.GetCachedIndexes(GetTable(catalogName, schemaName, tableName)) == null) {
								metadataCache.SetCachedIndexes(GetTable(catalogName, schemaName, tableName), allIndexes);
							}
						}
					}

					long time = Timer2.ClockMillis();
					sb.Append(" ").Append(MessageFormatter.Format("Success: {0} results ({1} ms).", new object[] { allIndexes.Length, time - startTime }));
					LogMessage(sb.ToString(), 1);
					return allIndexes;
				}
			}
			catch (Exception e) {
				sb.Append(" ").Append(MessageFormatter.Format("Error: {0}", new object[] { StringHelper.MessageOrEmpty(e) }));
				LogMessage(sb.ToString(), 1);
				throw e;
			}
		}

		public virtual SpInfo[] GetProcedures(string catalogName, string schemaName) {
			SpInfo[] procedures = FetchProcedures(catalogName, schemaName, null);
			return procedures;
		}

		/// <summary>
		/// Mirrors the index lookup: cache first under "cachemetadataprocedureparameters",
		/// otherwise the data layer (wrapped by CachingDataAccess when "cachemetadata" is on), then
		/// renaming and caching under the procedure's catalog, schema and name.
		/// </summary>
		public virtual SpParameterInfo[] GetProcedureParameters(string catalogName, string schemaName, string procedureName) {
			SchemaXmlBuilder sb = new SchemaXmlBuilder();
			sb.Append(MessageFormatter.Format("Executed procedure parameters schema query: [{0}].", new object[] { procedureName }));

			long startTime = Timer2.ClockMillis();
			try {
				lock (SyncRoot) {
					SpParameterInfo[] allParameters = null;

					// first, check the cache
					if (GetBoolConnectionProperty("cachemetadataprocedureparameters", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataProcedureParameters, true))) {
						metadataCache.ScheduleCacheCleanup();
						allParameters = metadataCache.GetCachedParameters(GetTable(catalogName, schemaName, procedureName));
					}

					// if the cache is disabled or this isn't in the cache, get the parameters from the data layer
					if (allParameters == null) {
						IDataAccess dataAccess = GetDataAccess();
						if (GetBoolConnectionProperty("cachemetadata", false)) {
							dataAccess = new CachingDataAccess(this, dataAccess);
						}
						ParameterList<SpParameterInfo> parameters = new ParameterList<SpParameterInfo>();
						allParameters = dataAccess.GetProcedureParameters(catalogName, schemaName, procedureName);

						bool ucc = IsUpperCaseIdentifiers();
						bool returnCatalog = GetBoolConnectionProperty("ReturnCatalog", true);
						bool returnSchema = GetBoolConnectionProperty("ReturnSchema", true);
						if (ucc || !returnCatalog || !returnSchema) {
							foreach (SpParameterInfo spi in allParameters) {
								string catalogName2 = spi.GetCatalogName();
								string schemaName2 = spi.GetSchemaName();
								string procedureName2 = spi.GetProcedureName();
								string parameterName = spi.GetParameterName();
								if (!returnCatalog) {
									catalogName2 = null;
								}
								if (!returnSchema) {
									schemaName2 = null;
								}
								if (ucc) {
									catalogName2 = ConvertName(catalogName2);
									schemaName2 = ConvertName(schemaName2);
									procedureName2 = ConvertName(procedureName2);
									parameterName = ConvertName(parameterName);
								}
								SpParameterInfo tmp = new SpParameterInfo(spi.GetOrdinal(), spi.GetId(), ConvertName(catalogName2), schemaName2, procedureName2, parameterName, spi.GetParamType(), spi.GetDataType(), spi.GetColumnSize(), spi.GetPrecision(), spi.GetScale(), spi.GetIsNullable(), spi.GetDataTypeName(), spi.GetDescription(), spi.GetExtraInfo());
								parameters.Add(tmp);
							}
							allParameters = parameters.y(typeof(SpParameterInfo));
						}

						if (GetBoolConnectionProperty("cachemetadataprocedureparameters", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataProcedureParameters, true))) {
							if (metadataCache.GetCachedParameters(GetTable(catalogName, schemaName, procedureName)) == null) {
								metadataCache.SetCachedParameters(GetTable(catalogName, schemaName, procedureName), allParameters);
							}
						}
					}

					long time = Timer2.ClockMillis();
					sb.Append(" ").Append(MessageFormatter.Format("Success: {0} results ({1} ms).", new object[] { allParameters.Length, time - startTime }));
					LogMessage(sb.ToString(), 1);
					return allParameters;
				}
			}
			catch (Exception e) {
				sb.Append(" ").Append(MessageFormatter.Format("Error: {0}", new object[] { StringHelper.MessageOrEmpty(e) }));
				LogMessage(sb.ToString(), 1);
				throw e;
			}
		}

		/// <summary>
		/// Goes through FindTables, so tableName may carry leading or trailing % patterns; hidden
		/// tables are excluded.
		/// </summary>
		public TableInfoList ListTables(string catalogName, string schemaName, string tableName) {
			TableInfoList tableList = FindTables(catalogName, schemaName, tableName, CacheObjectKind.Table, false, true);
			return tableList;
		}

		/// <summary>
		/// Same as ListTables, with the caller choosing whether hidden tables are kept.
		/// </summary>
		public TableInfoList ListTablesIncludingHidden(string catalogName, string schemaName, string tableName, bool includeHidden) {
			TableInfoList tableList = FindTables(catalogName, schemaName, tableName, CacheObjectKind.Table, includeHidden, true);
			return tableList;
		}

		/// <summary>
		/// View counterpart of ListTables, with the same % pattern handling and hidden views
		/// excluded.
		/// </summary>
		public TableInfoList ListViews(string catalogName, string schemaName, string tableName) {
			TableInfoList tableList = FindTables(catalogName, schemaName, tableName, CacheObjectKind.View, false, true);
			return tableList;
		}

		public TableInfoList ListViewsIncludingHidden(string catalogName, string schemaName, string tableName, bool includeHidden) {
			TableInfoList tableList = FindTables(catalogName, schemaName, tableName, CacheObjectKind.View, includeHidden, true);
			return tableList;
		}

		/// <summary>
		/// The true flag makes QueryProcedures log its start at level 3.
		/// </summary>
		public ProcedureInfoList ListProcedures(string catalogName, string schemaName, string procedureName) {
			ProcedureInfoList procedures = QueryProcedures(catalogName, schemaName, procedureName, true);
			return procedures;
		}

		/// <summary>
		/// A named procedure is looked up directly; an empty or null name lists every procedure and
		/// recurses once per procedure name, appending each parameter set in listing order.
		/// Failures of the direct lookup are rethrown as ConnectionException.
		/// </summary>
		public ProcedureMetadata ListProcedureParameters(string catalogName, string schemaName, string procedureName) {
			ProcedureMetadata result;
			if (!StringHelper.IsNullOrEmpty(procedureName)) {
				try {
					result = QueryProcedureParameters(catalogName, schemaName, procedureName, true);
				} catch (Exception e) {
					throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
				}
			} else {
				ProcedureInfoList procedures = ListProcedures(catalogName, schemaName, null);
				ProcedureMetadata allParameters = new ProcedureMetadata();
				for (int index = 0; index < procedures.Count(); index++) {
					string catalog = procedures.N(index);
					string schema = procedures.d(index);
					string procedure = procedures.P(index);
					ProcedureMetadata parameters = ListProcedureParameters(catalog, schema, procedure);
					allParameters.Append(parameters);
				}
				result = allParameters;
			}
			return result;
		}

		public ColumnInfoList ListColumns(string catalogName, string schemaName, string tableName) {
			ColumnInfoList columnList = ListColumnsMatching(catalogName, schemaName, tableName, true);
			return columnList;
		}

		/// <summary>
		/// The table name is normalized to "" and passed through ColumnInfoFactory.L; a non-empty
		/// result is looked up directly with hidden columns removed. An empty one expands to every
		/// table and view and recurses per entry, so a single call can trigger a column query for
		/// each table.
		/// </summary>
		public ColumnInfoList ListColumnsMatching(string catalogName, string schemaName, string tableName, bool joinable) {
			tableName = tableName != null ? tableName : "";
			string resolvedTableName = ColumnInfoFactory.L(tableName);
			ColumnInfoList result;
			if (!StringHelper.IsNullOrEmpty(resolvedTableName)) {
				try {
					result = QueryColumns(catalogName, schemaName, resolvedTableName, false, joinable);
				} catch (Exception e) {
					throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
				}
			} else {
				TableInfoList tables = new TableInfoList();
				tables.Append(ListTables(catalogName, schemaName, null));
				tables.Append(ListViews(catalogName, schemaName, null));
				ColumnInfoList allColumns = new ColumnInfoList();
				for (int index = 0; index < tables.Count(); index++) {
					string catalog = tables.j(index);
					string schema = tables.s(index);
					string table = tables.H(index);
					ColumnInfoList columns = ListColumnsMatching(catalog, schema, table, joinable);
					allColumns.Append(columns);
				}
				result = allColumns;
			}
			return result;
		}

		/// <summary>
		/// Like ListColumnsMatching, but the empty-name case walks only tables, not views, and the
		/// merged list is sorted before it is returned.
		/// </summary>
		public IndexInfoList ListIndexes(string catalogName, string schemaName, string tableName) {
			tableName = tableName != null ? tableName : "";
			string resolvedTableName = ColumnInfoFactory.L(tableName);
			IndexInfoList result = new IndexInfoList();
			if (!StringHelper.IsNullOrEmpty(resolvedTableName)) {
				try {
					IndexInfo[] indexes = GetIndexes(catalogName, schemaName, resolvedTableName);
					result = new IndexInfoList(indexes);
				} catch (Exception e) {
					throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
				}
			} else {
				TableInfoList tables = new TableInfoList();
				tables.Append(ListTables(catalogName, schemaName, null));
				for (int index = 0; index < tables.Count(); index++) {
					string catalog = tables.j(index);
					string schema = tables.s(index);
					string table = tables.H(index);
					IndexInfoList indexes = ListIndexes(catalog, schema, table);
					result.Append(indexes);
				}
			}
			result.Sort();
			return result;
		}

		/// <summary>
		/// A column counts when it is a key or has a reference. A reference must name both table
		/// and column with a dot: "Customer.Id" is accepted, "Customer" throws.
		/// </summary>
		public ColumnReferenceSet GetKeyColumns(string catalogName, string schemaName, string tableName) {
			ColumnInfoList columns = ListColumns(catalogName, schemaName, tableName);
			ParameterList<ColumnInfo> keyColumns = new ParameterList<ColumnInfo>();
			for (int index = 0; index < columns.Count(); index++) {
				ColumnInfo column = columns.GetColumn(index);
				bool isKey = column.GetIsKey();
				string reference = column.GetReference();
				bool hasReference = !StringHelper.IsNullOrEmpty(reference);
				if (hasReference && reference.IndexOf('.') == -1) {
					throw CacheErrors.Q("ConnectionException", "Reference [{0}] does not contain table name and column name.", new object[] { reference });
				}
				if (isKey || hasReference) {
					keyColumns.Add(column);
				}
			}
			ColumnReferenceSet result = new ColumnReferenceSet(keyColumns.y(typeof(ColumnInfo)));
			return result;
		}

		/// <summary>
		/// Returns the stored ResultInfoStore when one is set, otherwise a new instance that is not
		/// kept, so each such call gets a separate object.
		/// </summary>
		public ResultInfoStore GetConnectionFactory() {
			ResultInfoStore result;
			if (resultInfoStore == null) {
				result = new ResultInfoStore(this);
			} else {
				result = resultInfoStore;
			}
			return result;
		}

		/// <summary>
		/// A null query gives an empty map; otherwise LoadTableColumns fills it with lower-cased
		/// table or alias names mapped to their column lists.
		/// </summary>
		public CacheDictionary<string, ColumnInfoList> CollectColumnsByTable(SqlStatement query) {
			CacheDictionary<string, ColumnInfoList> tableColumns;
			if (query != null) {
				tableColumns = new CacheDictionary<string, ColumnInfoList>();
				LoadTableColumns(query, tableColumns);
			} else {
				tableColumns = new CacheDictionary<string, ColumnInfoList>();
			}
			return tableColumns;
		}

		public ResultContext GetConnectionMonitor() {
			ResultContext result = connectionMonitor;
			return result;
		}

		public ParameterList<string> ListConnectionPropertyNames() {
			ParameterList<string> names = new ParameterList<string>();
			KeyIterator keys = connectionStringProperties.GetKeys();
			while (keys.HasNext()) {
				string key = (string)keys.Next();
				names.Add(key);
			}
			return names;
		}

		/// <summary>
		/// Before Open any property can be set; once open, only names starting with "_" (or a null
		/// name) are stored and anything else is silently ignored. Example: after Open, ("Timeout",
		/// "30") is dropped, while ("_trace", "1") is stored.
		/// </summary>
		public void SetConnectionProperty(string propertyName, string propertyValue) {
			if (!IsOpen() || propertyName == null || propertyName.StartsWith("_")) {
				StoreConnectionProperty(propertyName, propertyValue);
			}
		}

		/// <summary>
		/// Only string values are returned; any other stored object reads as null here and is
		/// reachable only through GetRawConnectionProperty.
		/// </summary>
		public string GetConnectionProperty(string propertyName) {
			object value = GetRawConnectionProperty(propertyName);
			string result;
			if (value is string) {
				result = (string)value;
			} else {
				result = null;
			}
			return result;
		}

		/// <summary>
		/// Stored keys are checked first, so a stored "_userconnection" or "_defaultlocation" value
		/// overrides the computed one. "_defaultlocation" uses the Location property, or else a
		/// value FileHelper derives from the metadata cache file path; an error there leaves the
		/// result empty.
		/// </summary>
		public object GetRawConnectionProperty(string propertyName) {
			string key = StringHelper.dK(propertyName);
			object result;
			if (connectionStringProperties.ContainsKey(key)) {
				result = connectionStringProperties.Get(key);
			} else if (StringHelper.EqualsIgnoreCase("_userconnection", propertyName)) {
				result = connectionId;
			} else if (StringHelper.EqualsIgnoreCase("_defaultlocation", propertyName)) {
				string location = GetConnectionProperty("Location");
				if (location == null || location.Length <= 0) {
					try {
						location = new FileHelper(GetMetadataLocation()).r();
					} catch (Exception) {
					}
				}
				result = location;
			} else {
				result = null;
			}
			return result;
		}

		/// <summary>
		/// Unparsable values that make ToBool throw CacheException also fall back to defaultValue,
		/// so callers never see a parse error.
		/// </summary>
		public bool GetBoolConnectionProperty(string propertyName, bool defaultValue) {
			try {
				return StringHelper.ToBool(GetConnectionProperty(propertyName), defaultValue);
			} catch (CacheException) {
				return defaultValue;
			}
		}

		/// <summary>
		/// Like GetBoolConnectionProperty, a CacheException from parsing yields defaultValue.
		/// </summary>
		public int GetIntConnectionProperty(string propertyName, int defaultValue) {
			try {
				return StringHelper.ParseInt(GetConnectionProperty(propertyName), defaultValue);
			} catch (CacheException) {
				return defaultValue;
			}
		}

		public void SetBypassed(bool value) {
			bypassed = value;
		}

		public bool IsBypassed() {
			bool result = bypassed;
			return result;
		}

		public void SetLogSink(LogSink sink) {
			logSink = sink;
		}

		/// <summary>
		/// Every message reaches the logger with the connection id prefixed; the trace writer
		/// additionally filters by verbosity unless level is -1. Example: at verbosity 1 a level-2
		/// message is skipped for the trace writer while level -1 is always written. Any exception
		/// is swallowed so logging never breaks the caller.
		/// </summary>
		public void LogMessage(string message, int level) {
			try {
				ILogger logger = GetLogger();
				if (logger != null) {
					logger.Log(level, "", "[Connection: {0}]\t{1}", new string[] { connectionId, message });
				}
				if (traceWriter != null) {
					if (level != -1 && level > GetVerbosity()) {
						return;
					}
					traceWriter.k(message);
				}
			} catch (Exception) {
			}
		}

		/// <summary>
		/// Transaction calls are forwarded to the shared data-access object and all failures are
		/// rethrown as ConnectionException.
		/// </summary>
		public void BeginTransaction() {
			IDataAccess dataAccess = GetDataAccess();
			try {
				dataAccess.BeginTransaction();
			} catch (Exception e) {
				throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
			}
		}

		public void CommitTransaction() {
			IDataAccess dataAccess = GetDataAccess();
			try {
				dataAccess.CommitTransaction();
			} catch (Exception e) {
				throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
			}
		}

		public void RollbackTransaction() {
			IDataAccess dataAccess = GetDataAccess();
			try {
				dataAccess.RollbackTransaction();
			} catch (Exception e) {
				throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
			}
		}

		public void SetIsolationLevel(int isolationLevel) {
			IDataAccess dataAccess = GetDataAccess();
			try {
				dataAccess.SetIsolationLevel(isolationLevel);
			} catch (Exception e) {
				throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
			}
		}

		/// <summary>
		/// Parsing is off when the QueryPassthrough property is true or when the ParseSql option is
		/// false.
		/// </summary>
		public bool IsSqlParsingDisabled() {
			bool result = GetBoolConnectionProperty("QueryPassthrough", false);
			if (!result) {
				result = !OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.ParseSql, true);
			}
			return result;
		}

		public ConnectionStringBuilder GetConnectionStringBuilder() {
			ConnectionStringBuilder result = this.connectionSettings;
			return result;
		}

		/// <summary>
		/// A creation failure is logged and null is returned without storing anything, so the next
		/// call tries to create the object again.
		/// </summary>
		public virtual IDataAccess GetDataAccess() {
			if (_dataAccessCache == null) {
				try {
					_dataAccessCache = CreateDataAccess();
				} catch (Exception ex) {
					LogMessage(StringHelper.MessageOrEmpty(ex), 1);
				}
			}

			return _dataAccessCache;
		}

		/// <summary>
		/// The "supportenhancedsql" property picks the EnhancedQuery option over Default; both go
		/// through CreateDataAccessWithOptions.
		/// </summary>
		public virtual IDataAccess CreateDataAccess() {
			DataAccessOptions option;
			if (GetBoolConnectionProperty("supportenhancedsql", false)) {
				option = DataAccessOptions.EnhancedQuery;
			} else {
				option = DataAccessOptions.Default;
			}

			IDataAccess result = CreateDataAccessWithOptions(option);
			return result;
		}

		/// <summary>
		/// The CacheQuery option is matched by reference, not by value, and always yields a
		/// Db2DataAccess. For other options a type supplied by the connection settings replaces the
		/// option's type while keeping its OptionType. Creation errors are logged at level 0 and
		/// null is returned; only a created object is bound to this connection.
		/// </summary>
		public IDataAccess CreateDataAccessWithOptions(DataAccessOptions option) {
			IDataAccess data = null;

			if (ReferenceEquals(option, DataAccessOptions.CacheQuery)) {
				data = new Db2DataAccess(this, null);
			} else {
				// takes the base data access that the driver requested and uses it
				Type tempType = GetConnectionStringBuilder().v();
				if (tempType != null) {
					option = new DataAccessOptions(option.OptionType, tempType);
				}
				try {
					data = OnlineOperations.CreateDataAccess(option);
				} catch (Exception ex) {
					LogMessage(StringHelper.MessageOrEmpty(ex), 0);
				}
			}

			if (data != null) {
				data.SetConnection(this);
			}
			return data;
		}

		public string GetConnectionName() {
			string result = connectionId;
			return result;
		}

		public IFunctionResolver GetFunctionResolver() {
			IFunctionResolver result = functionRegistry;
			return result;
		}

		public ILogger GetLogger() {
			ILogger result = log;
			return result;
		}

		/// <summary>
		/// Without a "DateTimeStringFormat" property the fixed pattern
		/// "yyyy-MM-dd'T'HH:mm:ss.fffzzz" is used. The "convertdatetimetogmt" property is passed to
		/// two different setters, and the object is built once and then reused.
		/// </summary>
		public ValueFormatter GetWriteDateSettings() {
			if (this.writeDateSettings == null) {
				this.writeDateSettings = ValueFormatter.n.v();
				this.writeDateSettings.k(OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.UseGMTForDates, false));
				this.writeDateSettings.Q(GetBoolConnectionProperty("convertdatetimetogmt", false));
				this.writeDateSettings.P(GetBoolConnectionProperty("convertdatetimetogmt", false));
				this.writeDateSettings.B(this.connectionSettings.a());

				string defaultStringFormat = GetConnectionProperty("DateTimeStringFormat");
				if (StringHelper.IsNullOrEmpty(defaultStringFormat)) {
					defaultStringFormat = "yyyy-MM-dd'T'HH:mm:ss.fffzzz";
				}
				this.writeDateSettings.y(defaultStringFormat);
				this.writeDateSettings.r(new string[0]);
				this.writeDateSettings.F(ValueFormatter.DateStorageMode.NUMBER);
			}

			return writeDateSettings;
		}

		/// <summary>
		/// Takes most of its values from options (GMT handling, preferred formats, source format
		/// with the same default pattern) and two null-replacement flags from properties; built
		/// once and reused like the write settings.
		/// </summary>
		public ValueFormatter GetReadDateSettings() {
			if (this.readDateSettings == null) {
				this.readDateSettings = ValueFormatter.n.v();
				this.readDateSettings.B(this.connectionSettings.B());
				this.readDateSettings.k(OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.UseGMTForDates, false));
				this.readDateSettings.P(GetBoolConnectionProperty("convertdatetimetogmt", false));
				this.readDateSettings.Q(OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.ReportsGMTTime, true));
				this.readDateSettings.r(OnlineOperations.OptionBuilder.GetConfigAsStringArray(DbOptions.PreferredDateFormats, new string[0]));
				this.readDateSettings.y(OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.SourceDatetimeStringFormat, "yyyy-MM-dd'T'HH:mm:ss.fffzzz"));
				this.readDateSettings.C(GetBoolConnectionProperty("replaceinvaliddateswithnull", false));
				this.readDateSettings.v(GetBoolConnectionProperty("ReplaceInvalidTypesWithNull", false));
				this.readDateSettings.F(ValueFormatter.DateStorageMode.SPAN);
			}

			return readDateSettings;
		}

		public void RegisterFunction(IFunction function) {
			functionRegistry.M(function);
		}

		public IFunction ResolveFunction(string functionName) {
			IFunction function = functionRegistry.ResolveFunction(functionName);
			return function;
		}

		/// <summary>
		/// A configured evaluator from the options takes precedence over DefaultQueryEvaluation;
		/// either way it is bound to this connection on every call.
		/// </summary>
		public IQueryEvaluation GetQueryEvaluation() {
			IQueryEvaluation queryEvaluation = (IQueryEvaluation)OnlineOperations.OptionBuilder.GetConfigAsObject(DbOptions.QueryEvaluation);
			if (queryEvaluation == null) {
				queryEvaluation = new DefaultQueryEvaluation();
			}
			queryEvaluation.SetConnection(this);
			return queryEvaluation;
		}

		internal CacheManager2 GetMetadataCache() {
			CacheManager2 result = metadataCache;
			return result;
		}

		/// <summary>
		/// The SQLite rebuild options apply unless both identifier-quote options are set; then the
		/// template wraps the name, so "[" and "]" give "[{0}]" with "@" as the second argument.
		/// </summary>
		internal RebuildOptions GetRebuildOptions() {
			RebuildOptions rebuild = RebuildOptions.SQLite;
			string quoteIdentifier = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.IdentifierOpenQuote, null);
			string quoteIdentifierClose = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.IdentifierCloseQuote, null);
			if (quoteIdentifier != null && quoteIdentifierClose != null) {
				rebuild = new RebuildOptions(quoteIdentifier + "{0}" + quoteIdentifierClose, "@", true, false, true, false, false);
			}

			return rebuild;
		}

		/// <summary>
		/// Any exception from parsing the Timeout property, including a missing value, leaves the
		/// default of 15.
		/// </summary>
		internal int GetTimeout() {
			int timeout = 15;
			try {
				timeout = TimeoutParser.r(GetConnectionProperty("Timeout"));
			} catch (Exception) {
			}
			return timeout;
		}

		/// <summary>
		/// Names that are empty, or accepted by the StringHelper.dm check, are returned unchanged.
		/// Otherwise a web-application mapping is tried, then a path under the current directory
		/// that passes the folder or file check, and finally the name combined with the directory
		/// of the executing assembly. Any exception makes the result null.
		/// </summary>
		public string ResolveFilePath(string filename, bool checkIsFolder) {
			string file;
			try {
				if (StringHelper.IsNullOrEmpty(filename)) {
					file = filename;
				} else if (StringHelper.dm(filename)) {
					file = filename;
				} else {
					// MapWebPath returns the name unchanged when it cannot resolve the HttpContext
					// type, so in that case the unmapped name is used as the file.
					string mapped = MapWebPath(filename);
					if (mapped != null) {
						file = mapped;
					} else {
						// construct a path relative to the current directory
						string fileAbsPath = StringHelper.e(Directory.GetCurrentDirectory(), filename);

						if (checkIsFolder && StringHelper.B(fileAbsPath)) {
							file = fileAbsPath;
						} else if (StringHelper.z(fileAbsPath)) {
							file = fileAbsPath;
						} else {
							// construct the file relative to the assembly directory
							file = Path.Combine(Directory.GetParent(Assembly.GetExecutingAssembly().Location).ToString(), filename);
						}
					}
				}
			} catch (Exception) {
				file = null;
			}
			return file;
		}

		/// <summary>
		/// The Location property is resolved for "~" paths; the result is "" rather than null when
		/// nothing is set.
		/// </summary>
		public string GetLocation() {
			string connectionLocation = GetConnectionProperty("Location");
			connectionLocation = ResolveLocation(connectionLocation);
			string result = connectionLocation == null ? "" : connectionLocation;
			return result;
		}

		/// <summary>
		/// With one schema per connection, a schema other than the fixed default name is combined
		/// with the location by StringHelper.e; a null or default schema, or multi-schema support,
		/// uses the plain location.
		/// </summary>
		internal string GetScopedLocation() {
			string result;
			if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportsMultipleSchemas)) {
				result = GetLocation();
			} else {
				string schemaName = GetSchemaName();
				if (schemaName == null || StringHelper2.EqualsIgnoreCase(schemaName, "QuickBooksOnline")) {
					result = GetLocation();
				} else {
					result = StringHelper.e(GetLocation(), schemaName);
				}
			}
			return result;
		}

		/// <summary>
		/// Returns "" whenever AllowMultipleSchemas is off, so GetSchemaName then falls through to
		/// its property lookup; otherwise "schema" is preferred and "profile" is the fallback.
		/// </summary>
		internal string GetSchemaSetting() {
			string result;
			if (!OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.AllowMultipleSchemas)) {
				result = "";
			} else {
				string temp = GetConnectionProperty("schema");
				if (temp == null || temp.Length <= 0) {
					temp = GetConnectionProperty("profile");
				}
				result = temp;
			}
			return result;
		}

		internal string GetLogFile() {
			string logFile = GetConnectionProperty("Logfile");
			logFile = ResolveLocation(logFile);
			string result;
			if (logFile == null) {
				result = "";
			} else {
				result = logFile;
			}
			return result;
		}

		/// <summary>
		/// Missing, empty or unparsable Verbosity values all give 1.
		/// </summary>
		internal int GetVerbosity() {
			int verbosity = 1;
			try {
				string verbos = GetConnectionProperty("Verbosity");
				if (verbos != null && !verbos.Equals("")) {
					verbosity = StringHelper.ParseInt(GetConnectionProperty("Verbosity"), 1);
				}
			} catch (CacheException) {
				verbosity = 1;
			}
			return verbosity;
		}

		internal bool IsUpperCaseIdentifiers() {
			bool result = GetBoolConnectionProperty("UpperCaseIdentifiers", false);
			return result;
		}

		/// <summary>
		/// A missing or empty "defaultcolumnsize" means 2000; other values are parsed by
		/// ConnectionHelpers.ParseInt without a fallback.
		/// </summary>
		internal int GetDefaultColumnSize() {
			string size = GetConnectionProperty("defaultcolumnsize");
			if (size == null || size.Length <= 0) {
				size = "2000";
			}

			int result = ConnectionHelpers.ParseInt(size);
			return result;
		}

		// settings from custom strings
		internal void LoadSettingGroups() {
			// The groups are loaded in this fixed order: other, then applicationsettings, then
			// profilesettings; each value is cast to string.
			if (connectionStringProperties.ContainsKey("other")) {
				LoadSettings((string)connectionStringProperties.Get("other"));
			}
			if (connectionStringProperties.ContainsKey("applicationsettings")) {
				LoadSettings((string)connectionStringProperties.Get("applicationsettings"));
			}
			if (connectionStringProperties.ContainsKey("profilesettings")) {
				LoadSettings((string)connectionStringProperties.Get("profilesettings"));
			}
		}

		/// <summary>
		/// Each parsed pair goes through StoreConnectionProperty, so key normalization, the catalog
		/// and schema mapping and the uid/pwd aliases apply to these settings too.
		/// </summary>
		internal void LoadSettings(string settingsString) {
			ProviderParameter settings = ConnectionHelpers.ParseKeyValues(settingsString);
			KeyIterator iterator = settings.GetKeys();
			while (iterator.HasNext()) {
				string key = (string)iterator.Next();
				StoreConnectionProperty(key, (string)settings.Get(key));
			}
		}

		internal string GetInstanceId() {
			string result = this.instanceId;
			return result;
		}

		/// <summary>
		/// With publ set, internal "_" properties and those not in the cache-key list are left out;
		/// values are not escaped.
		/// </summary>
		public string GetConnectionString(bool publ) {
			string s = BuildConnectionString(publ, false);
			return s;
		}

		/// <summary>
		/// Keys are sorted so the output order does not depend on dictionary order. Non-string
		/// values and "connectionobject" are skipped, and the value is quoted with inner quotes
		/// doubled. Example: key "user" with value a"b becomes user="a""b", and entries are joined
		/// with ";".
		/// </summary>
		public string BuildConnectionString(bool publ, bool forceEscape) {
			SchemaXmlBuilder result = new SchemaXmlBuilder();
			StringList sort = new StringList();

			KeyIterator keys = connectionStringProperties.GetKeys();
			while (keys.HasNext()) {
				string key = (string)keys.Next();
				sort.Add(key);
			}

			sort.Sort();

			for (int index = 0; index < sort.Count; index++) {
				string key = (string)sort[index];
				object value = connectionStringProperties.Get(key);
				if (!(value is string)) {
					continue;
				}

				string valueString = (string)value;
				if (key.Equals("connectionobject")) {
					continue;
				}

				if (publ && key.StartsWith("_")) {
					continue;
				}

				if (publ && !IsCacheKeyProperty(key)) {
					continue;
				}

				if (forceEscape) {
					// Escape the value only when the connection string needs to be valid for reparsing
					if (key.ToLower().Equals("cacheconnection")) {
						valueString = StringHelper.NN(valueString, false);
					} else {
						valueString = StringHelper.Nx(key, valueString);
					}
				}

				valueString = "\"" + valueString.Replace("\"", "\"\"") + "\"";

				if (result.Length() > 0) {
					result.Append(";");
				}
				result.Append(StringHelper.sQ("{0}={1}", new string[] { key, valueString }));
			}

			string resultString = result.ToString();
			return resultString;
		}

		/// <summary>
		/// Relies on BuildConnectionString quoting every value: any key containing password, pwd,
		/// secret or token (any case) has its quoted value replaced. Example: u="a";pwd="x""y"
		/// becomes u="a";pwd="********".
		/// </summary>
		private string GetConnectionStringForLog() {
			string connectionString = BuildConnectionString(false, true);
			return Regex.Replace(connectionString, "(^|;)([^=;]*(?:password|pwd|secret|token)[^=;]*=)\"(?:[^\"]|\"\")*\"", "$1$2\"********\"", RegexOptions.IgnoreCase);
		}

		public string GetMetadataLocation() {
			string result = metadataCache.GetCacheFilePath();
			return result;
		}

		/// <summary>
		/// The cache is consulted only for a specific table name; otherwise, or on a miss, the full
		/// list is fetched. Hidden entries are dropped unless includeHidden is set, and a given
		/// name must match exactly, ignoring case. Sorting follows the SortTables option.
		/// </summary>
		internal TableInfoList GetTableList(string catalogName, string schemaName, string tableName, CacheObjectKind tableType, bool includeHidden, bool joinable) {
			TableInfo[] list = null;

			// first, check to see if the table information is in the cache
			if (!StringHelper.IsNullOrEmpty(tableName)) {
				TableInfo cachedInfo = metadataCache.GetCachedTable(GetTable(catalogName, schemaName, tableName), tableType);
				if (cachedInfo != null) {
					list = new TableInfo[] { cachedInfo };
				}
			}

			// if no table information found in cache, get the table information from the data layer
			if (list == null) {
				try {
					if (tableType == CacheObjectKind.View) {
						list = FetchViews(catalogName, schemaName, tableName);
					} else {
						list = FetchTables(catalogName, schemaName, tableName);
					}
				} catch (Exception e) {
					throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
				}
			}

			if (!includeHidden || tableName != null) {
				ParameterList<TableInfo> filtered = new ParameterList<TableInfo>();
				foreach (TableInfo table in list) {
					if (!includeHidden && table.GetIsHidden()) {
						continue;
					}

					// exact table name match required when a table name is specified
					if (tableName != null && !StringHelper2.EqualsIgnoreCase(tableName, table.GetTableName())) {
						continue;
					}

					filtered.Add(table);
				}
				list = filtered.y(typeof(TableInfo));
			}

			TableInfoList tableList = new TableInfoList(list);
			if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SortTables, true)) {
				tableList.Sort();
			}
			return tableList;
		}

		/// <summary>
		/// Filtering runs when hidden columns are excluded or the result must be joinable. Inside
		/// it, pseudo columns are dropped when not joinable and hidden columns are always dropped,
		/// so includeHidden=true with joinable=false still removes hidden columns.
		/// </summary>
		internal ColumnInfoList QueryColumns(string catalogName, string schemaName, string tableName, bool includeHidden, bool joinable) {
			ColumnInfo[] columns;
			try {
				columns = GetColumns(catalogName, schemaName, tableName);
				if (!includeHidden || !joinable) {
					ParameterList<ColumnInfo> visible = new ParameterList<ColumnInfo>();
					foreach (ColumnInfo column in columns) {
						if (!joinable && StringHelper.ToBool(column.GetExtraInfo("IsPseudoColumn"), false))
							continue;

						if (!column.GetIsHidden()) {
							visible.Add(column);
						}
					}
					columns = visible.y(typeof(ColumnInfo));
				}
			} catch (Exception e) {
				throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
			}

			ColumnInfoList columnList = new ColumnInfoList(columns);
			return columnList;
		}

		/// <summary>
		/// The start message is logged at level 3 only when log is set. A given name keeps exact
		/// case-insensitive matches only, and sorting follows the SortProcedures option.
		/// </summary>
		internal ProcedureInfoList QueryProcedures(string catalogName, string schemaName, string procedureName, bool log) {
			SchemaXmlBuilder sb = new SchemaXmlBuilder();
			sb.Append(MessageFormatter.Format("Executing procedure schema query: [{0}],", new object[] { procedureName }));
			if (log) {
				LogMessage(sb.ToString(), 3);
			}

			SpInfo[] procedures;
			try {
				procedures = FetchProcedures(catalogName, schemaName, procedureName);
			} catch (Exception e) {
				throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
			}

			if (procedures != null && procedureName != null) {
				ParameterList<SpInfo> filtered = new ParameterList<SpInfo>();
				foreach (SpInfo procedure in procedures) {
					if (procedureName == null || StringHelper2.EqualsIgnoreCase(procedureName, procedure.GetProcedureName())) {
						filtered.Add(procedure);
					}
				}
				procedures = filtered.y(typeof(SpInfo));
			}
			ProcedureInfoList procedureList = new ProcedureInfoList(procedures);
			if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SortProcedures, true)) {
				procedureList.Sort();
			}
			return procedureList;
		}

		internal ProcedureMetadata QueryProcedureParameters(string catalogName, string schemaName, string procedureName, bool joinable) {
			SpParameterInfo[] parameters;
			try {
				parameters = GetProcedureParameters(catalogName, schemaName, procedureName);
			} catch (Exception e) {
				throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(e));
			}

			ProcedureMetadata result = new ProcedureMetadata(parameters);
			return result;
		}

		/// <summary>
		/// Builds the option set from OptionBuilder on first use and reuses it until
		/// ResetConnectionState clears it.
		/// </summary>
		protected internal virtual DbOption GetDbOption() {
			if (this.options == null) {
				this.options = OnlineOperations.OptionBuilder.Build();
			}
			return this.options;
		}

		/// <summary>
		/// Result sets, cache connections and paging slots are closed before the fields are reset.
		/// After this, every stored property is gone because the dictionary is replaced. The
		/// finally block removes the pool entry even when one of the close steps throws.
		/// </summary>
		internal void ResetConnectionState() {
			try {
				ResultContext monitor = GetConnectionMonitor();
				if (monitor != null) {
					monitor.CloseResultSets();
				}

				metadataCache.CloseConnections();
				PagedQueryRequest.ClearSlots(this);

				// reset connection state
				this.connectionStringProperties = new CacheDictionary<string, object>();
				connected = false;
				_dataAccessCache = null;
				writeDateSettings = null;
				readDateSettings = null;
				this.options = null;
			} finally {
				ConnectionPool.GetInstance().RemoveEntry(this.instanceId);
			}
		}

		internal void SetConnectionMonitor(ResultContext monitor) {
			this.connectionMonitor = monitor;
		}

		/// <summary>
		/// An empty location is accepted; otherwise the value StringHelper.@do derives from it must
		/// pass StringHelper.B or a ConnectionException names the location.
		/// </summary>
		internal void ValidateLocation() {
			string realLocation = GetLocation();
			if (!StringHelper.IsNullOrEmpty(realLocation)) {
				string parentFolder = StringHelper.@do(realLocation);
				if (!StringHelper.B(parentFolder)) {
					throw CacheErrors.Q("ConnectionException", "The file or the folder provided in the connection string does not exist. Location: {0}", new object[] { realLocation });
				}
			}
		}

		/// <summary>
		/// The order matters: setting groups come first so later steps see them, runtime settings
		/// are stored before dynamic defaults so defaults only fill gaps, and logging is set up
		/// before Connect so the connect attempt is logged. Catalog and schema defaults need the
		/// live data layer. Pool registration and connected=true come after every step that can
		/// throw, so a failed open leaves no pool entry and the connection closed.
		/// </summary>
		private void OpenConnection() {
			LoadSettingGroups();

			this.connectionSettings.C(this.GetCurrentCulture());
			this.connectionSettings.v(GetConfiguredCulture());

			ValidateLocation();

			this.options = GetDbOption();

			LoadRuntimeSettings();

			LoadDynamicPropertyDefaults();

			// The cache connection is set up and the cache key built now, after every property
			// source has been loaded, since the key depends on the stored properties.
			metadataCache.EnsureCacheConnection();
			metadataCache.BuildCacheKey(true);

			SetValueModes();

			SetupLogging();

			Connect();

			EnsureDefaultCatalogAndSchema();

			metadataCache.ReadConnectionSettings();

			// check the max connection setting
			string maxConnectionsString = (string)connectionStringProperties.Get("maxconnections");
			// MaxConnections must be a whole number: "10" sets the pool limit, "ten" throws a
			// ConnectionException. The limit is set through a static ConnectionPool call.
			if (maxConnectionsString != null && maxConnectionsString.Length > 0) {
				try {
					int maxConnections = int.Parse(maxConnectionsString);
					ConnectionPool.SetMaxConnections(maxConnections);
				}
				catch (Exception) {
					throw CacheErrors.Q("ConnectionException", "The MaxConnections property requires an integer value.", new object[0]);
				}
			}

			ConfigureCustomFunctions();

			ConnectionPool.GetInstance().AddConnection(this.instanceId, this);

			connected = true;
		}

		/// <summary>
		/// Keys are normalized and stripped of whitespace before storing. A null value stores
		/// nothing, but the cache key is still rebuilt on every call. The alias checks use the raw
		/// name case-sensitively: ("uid", "u1") also stores "user", while "UID" does not.
		/// </summary>
		public void StoreConnectionProperty(string propName, object propertyValue) {
			string propertyName = StringHelper.dK(propName);
			propertyName = StringHelper.B(propertyName, "\\s+", "");

			if (connectionStringProperties == null) {
				connectionStringProperties = new CacheDictionary<string, object>();
			}

			if (propertyValue != null) {
				string specialProperty = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.CatalogProperty);
				string specialProperty2 = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.SchemaProperty);
				// A property named by the CatalogProperty or SchemaProperty option is also stored
				// as "catalog" or "schema", which EnsureDefaultCatalogAndSchema and the getters
				// read.
				if (!StringHelper.IsNullOrEmpty(specialProperty) && StringHelper.EqualsIgnoreCase(propertyName, specialProperty)) {
					// the mapped catalog property is also stored as catalog
					connectionStringProperties.Put("catalog", propertyValue);
				} else if (!StringHelper.IsNullOrEmpty(specialProperty2) && StringHelper.EqualsIgnoreCase(propertyName, specialProperty2)) {
					// the mapped schema property is also stored as schema
					connectionStringProperties.Put("schema", propertyValue);
				}

				connectionStringProperties.Put(propertyName, propertyValue);

				// backwards compatibility
				if (propName.Equals("uid")) {
					connectionStringProperties.Put("user", propertyValue);
				}
				if (propName.Equals("pwd")) {
					connectionStringProperties.Put("password", propertyValue);
				}
			}
			metadataCache.BuildCacheKey(false);
		}

		/// <summary>
		/// The % placement picks the escape mode: null or "%" means 0 (no filter), "%x%" means 4,
		/// "x%" means 2, "%x" means 3, and a plain name means 1. Only mode 1 passes the name to
		/// GetTableList for an exact lookup; the pattern modes fetch the whole list and filter it
		/// afterwards with the marker characters cut off by StringHelper2.Substring.
		/// </summary>
		private TableInfoList FindTables(string catalogName, string schemaName, string tableName, CacheObjectKind tableType, bool includeHidden, bool joinable) {
			string unpatternedTableName = null;
			int escapeMode;
			if (tableName == null) {
				escapeMode = 0;
			} else if (tableName.Equals("%")) {
				escapeMode = 0;
			} else if (tableName.StartsWith("%") && tableName.EndsWith("%")) {
				escapeMode = 4;
				tableName = StringHelper2.Substring(tableName, 1, tableName.Length - 1);
			} else if (tableName.EndsWith("%")) {
				escapeMode = 2;
				tableName = StringHelper2.Substring(tableName, 0, tableName.Length - 1);
			} else if (tableName.StartsWith("%")) {
				escapeMode = 3;
				tableName = StringHelper2.Substring(tableName, 1);
			} else {
				escapeMode = 1;
				unpatternedTableName = tableName;
			}
			if (tableName != null) {
				tableName = StringHelper.dP(tableName);
			}

			TableInfoList list = GetTableList(catalogName, schemaName, unpatternedTableName, tableType, includeHidden, joinable);
			if (escapeMode != 0) {
				list.Filter(escapeMode, tableName);
			}
			return list;
		}

		/// <summary>
		/// Runs inside OpenConnection while connected is still false, so with no catalog given
		/// GetCatalogName returns the DefaultCatalog option or the fixed literal, and that value is
		/// stored as "catalog". The schema is filled the same way from the synthesized single
		/// schema. Both steps are skipped when the source supports multiple catalogs or schemas.
		/// </summary>
		private void EnsureDefaultCatalogAndSchema() {
			if (GetConnectionProperty("catalog") == null) {
				if (!OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportsMultipleCatalogs, false)) {
					string[] catalogs = ListCatalogs();
					if (catalogs != null && catalogs.Length > 0) {
						StoreConnectionProperty("catalog", catalogs[0]);
					}
				}
			}
			if (GetConnectionProperty("schema") == null) {
				if (!OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportsMultipleSchemas, false)) {
					SchemaInfo[] schemas = GetSchemas(GetCatalogName());
					if (schemas != null && schemas.Length > 0) {
						StoreConnectionProperty("schema", schemas[0].GetSchemaName());
					}
				}
			}
		}

		private void SetupLogging() {
			try {
				log = null;
				string logFile = this.GetLogFilePath();
				int verbosity = GetVerbosity();
				if (StringHelper.IsNullOrEmpty(logFile) && logSink != null) {
					logFile = "SINKEVENT://" + GetInstanceId();
				}
				if (logFile != null && logFile.Length > 0) {
					if (logSink != null) {
						StoreConnectionProperty("logfile", logFile);
						int sinkVerbosity = StringHelper.ParseInt(GetConnectionProperty("Verbosity"), 3);
						if (sinkVerbosity < 3) {
							sinkVerbosity = 3;
						}
						StoreConnectionProperty("verbosity", StringHelper.dt(sinkVerbosity));
					}
					LogWriter writer = LogWriter.R(logFile, verbosity, this.GetMaxLogFileSize());
					if (logSink != null) {
						writer.B(logSink);
					}
					string logPath = writer.I();
					log = new FileLogger(logPath, verbosity);
				}
			} catch (Exception) {
			}
		}

		/// <summary>
		/// A relative log file is placed under the base directory; a rooted path or an empty value
		/// is returned as is.
		/// </summary>
		private string GetLogFilePath() {
			string logFile = GetLogFile();
			if (logFile != null && logFile.Length > 0) {
				string baseDirectory = GetBaseDirectory();
				if (!Path.IsPathRooted(logFile)) {
					logFile = StringHelper.e(baseDirectory, logFile);
				}
			}
			return logFile;
		}

		private string GetBaseDirectory() {
			string location = GetLocation();
			string result;
			if (location != null) {
				result = location;
			} else {
				result = Directory.GetCurrentDirectory();
			}
			return result;
		}

		private CultureInfo GetCurrentCulture() {
			CultureInfo result = ValueFormatter.lw("Current");
			return result;
		}

		/// <summary>
		/// The "culture" property wins over the CultureName option.
		/// </summary>
		private CultureInfo GetConfiguredCulture() {
			string cultureName = GetConnectionProperty("culture");
			if (StringHelper.IsNullOrEmpty(cultureName)) {
				cultureName = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.CultureName);
			}
			CultureInfo result = ValueFormatter.lP(cultureName);
			return result;
		}

		private string GetMaxLogFileSize() {
			string result = GetConnectionProperty("maxlogfilesize");
			return result;
		}

		/// <summary>
		/// The file named by "runtimesettings" must exist. Its content has surrounding whitespace
		/// skipped and each line break turned into ";", so "a=1\r\nb=2" is parsed as "a=1;b=2".
		/// Each pair is stored through StoreConnectionProperty and can overwrite values given
		/// earlier.
		/// </summary>
		private void LoadRuntimeSettings() {
			string runtimeSettings = (string)connectionStringProperties.Get("runtimesettings");
			if (runtimeSettings != null && runtimeSettings.Length > 0) {
				FileHelper file = new FileHelper(runtimeSettings);
				if (!file.B()) {
					throw CacheErrors.Q("ConnectionException", "Loading runtime settings failed. The file specified does not exist. File: {0}.", new object[] { runtimeSettings });
				}
				string content = StringHelper.r(runtimeSettings);
				int start = 0;
				while (start < content.Length && char.IsWhiteSpace(content[start])) {
					start++;
				}
				int end = content.Length - 1;
				while (end > start && char.IsWhiteSpace(content[end])) {
					end--;
				}
				content = StringHelper2.Substring(content, start, end + 1).Replace("\r\n", "\n").Replace("\n", ";");
				ProviderParameter settings = ConnectionHelpers.ParseKeyValues(content);
				KeyIterator keys = settings.GetKeys();
				while (keys.HasNext()) {
					string key = (string)keys.Next();
					StoreConnectionProperty(key, (string)settings.Get(key));
				}
			}
		}

		/// <summary>
		/// Only names not already present are filled, with "" when no default is given. Names are
		/// lower-cased and stripped of whitespace to match stored keys. Values are written straight
		/// into the dictionary, bypassing StoreConnectionProperty and its mapping and cache-key
		/// rebuild.
		/// </summary>
		private void LoadDynamicPropertyDefaults() {
			if (this.options.GetHasDynamicProperty()) {
				ParameterList<ResultRow> rows = GetDynamicPropertyRows();
				using (ItemEnumerator<ResultRow> iter = rows.GetItems()) {
					while (iter.MoveNext()) {
						ResultRow row = iter.Current;
						string name = row.GetValue("info:name");
						if (name != null) {
							name = StringHelper.B(name.ToLower(), "\\s+", "");
							if (!connectionStringProperties.ContainsKey(name)) {
								string defaultValue = row.GetValue("info:default");
								connectionStringProperties.Put(name, defaultValue == null ? "" : defaultValue);
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// A CacheException while reading the "sys_connect.rsd" definitions yields an empty list
		/// instead of an error; rows typed "SUMMARY" are left out.
		/// </summary>
		internal ParameterList<ResultRow> GetDynamicPropertyRows() {
			ParameterList<ResultRow> rows;
			try {
				ConnectionProxy proxy = new ConnectionProxy(null);
				proxy.SetConnection(this);
				rows = proxy.y("sys_connect.rsd", true);
			} catch (CacheException) {
				rows = null;
			}
			ParameterList<ResultRow> result = new ParameterList<ResultRow>();
			if (rows != null) {
				using (ItemEnumerator<ResultRow> iter = rows.GetItems()) {
					while (iter.MoveNext()) {
						ResultRow row = iter.Current;
						string type = row.GetValue("info:type");
						if (!StringHelper.EqualsIgnoreCase("SUMMARY", type)) {
							result.Add(row);
						}
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Creates the data-access object here when needed and connects it; any failure is logged
		/// at level 0 and rethrown as a CacheException with an empty code, unlike the
		/// "ConnectionException" code used elsewhere.
		/// </summary>
		private void Connect() {
			SchemaXmlBuilder sb = new SchemaXmlBuilder();
			sb.Append("Executed connect: ");
			long startTime = Timer2.ClockMillis();
			try {
				if (_dataAccessCache == null) {
					_dataAccessCache = CreateDataAccess();
				}
				_dataAccessCache.Connect();
			} catch (Exception e) {
				sb.Append(" Error: " + StringHelper.MessageOrEmpty(e));
				LogMessage(sb.ToString(), 0);
				throw new CacheException("", ExceptionMessage.GetMessage(e));
			}
			long time = Timer2.ClockMillis();
			sb.Append("Success: (" + (time - startTime) + " ms)");
			LogMessage(sb.ToString(), 4);
		}

		/// <summary>
		/// Errors are logged at level 0 and then dropped, so Close always goes on to reset the
		/// connection state.
		/// </summary>
		private void Disconnect() {
			SchemaXmlBuilder sb = new SchemaXmlBuilder();
			sb.Append("Executed sys_disconnect: ");
			long startTime = Timer2.ClockMillis();
			try {
				IDataAccess dataAccess = GetDataAccess();
				dataAccess.Disconnect();
			} catch (Exception e) {
				sb.Append(" Error: " + StringHelper.MessageOrEmpty(e));
				LogMessage(sb.ToString(), 0);
				return;
			}
			long time = Timer2.ClockMillis();
			sb.Append("Success: (" + (time - startTime) + " ms)");
			LogMessage(sb.ToString(), 4);
		}

		/// <summary>
		/// Null and empty names are returned unchanged, so blanked catalog or schema values stay
		/// null after upper-casing.
		/// </summary>
		private string ConvertName(string name) {
			if (IsUpperCaseIdentifiers() && !StringHelper.IsNullOrEmpty(name)) {
				name = name.ToUpper();
			}
			return name;
		}

		private void ConfigureCustomFunctions() {
			functionRegistry.H(GetBoolConnectionProperty("allowcustomfunctions", false));
		}

		/// <summary>
		/// A mode is replaced only when its property is present; otherwise the current field value
		/// stays.
		/// </summary>
		private void SetValueModes() {
			if (connectionStringProperties.ContainsKey("emptyvaluemode")) {
				emptyValueMode = ColumnModeFlags.ParseEmpty((string)connectionStringProperties.Get("emptyvaluemode"));
			}
			if (connectionStringProperties.ContainsKey("nullvaluemode")) {
				nullValueMode = ColumnModeFlags.ParseNull((string)connectionStringProperties.Get("nullvaluemode"));
			}
		}

		/// <summary>
		/// With a CacheKeyProperties option the test is a substring search on that option text with
		/// the lower-cased name, so "user" counts when the list contains "username". Without the
		/// option every property except "schemacacheduration" and "other" counts.
		/// </summary>
		private bool IsCacheKeyProperty(string propertyName) {
			bool result = false;
			string keyProperties = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.CacheKeyProperties);
			if (!StringHelper.IsNullOrEmpty(keyProperties)) {
				if (keyProperties.IndexOf(propertyName.ToLower()) != -1) {
					result = true;
				}
			} else {
				if (!propertyName.ToLower().Equals("schemacacheduration") && !propertyName.ToLower().Equals("other")) {
					result = true;
				}
			}
			return result;
		}

		// combine the columns of all tables into one list
		private ColumnInfoList ResolveStarColumns(CacheDictionary<string, ColumnInfoList> tableColumns) {
			ColumnInfoList result = new ColumnInfoList();
			KeyIterator iterator = tableColumns.GetKeys();
			while (iterator.HasNext()) {
				string key = iterator.Next().ToString();
				ColumnInfoList temp = tableColumns.Get(key);
				for (int index = 0; index < temp.Count(); index++) {
					ColumnInfo column = temp.GetColumn(index);
					if (!result.ContainsColumn(column.GetColumnName(), column.GetColumnAlias())) {
						result.Add(column);
					} else {
						throw new ExceptionMessage("Duplicate column name '" + column.GetColumnName() + "'");
					}
				}
			}

			return result;
		}

		// resolve the columns of the statement against the loaded table columns
		private ColumnInfoList ResolveColumns(SqlStatement query, CacheDictionary<string, ColumnInfoList> tableColumns) {
			ColumnInfoList subcolumns = new ColumnInfoList();

			foreach (SqlColumn column in query.GetColumns()) {
				if (column is SqlWildcardColumn) {
					// a wildcard without table information wants all known columns
					SqlTable columnTable = column.GetTable();
					if (columnTable == null) {
						string tableName = query.GetTableName();
						if (!tableColumns.ContainsKey(tableName.ToLower())) {
							subcolumns = ResolveStarColumns(tableColumns);
						} else {
							subcolumns = tableColumns.Get(tableName.ToLower());
						}
					} else {
						if (tableColumns.ContainsKey(columnTable.GetName().ToLower())) {
							subcolumns = tableColumns.Get(columnTable.GetName().ToLower());
						}
					}
				} else {
					SqlTable columnTable = column.GetTable();
					// no preceding table information: use the table of the statement
					if (columnTable == null) {
						SqlTable queryTable = query.GetTable();
						// An unqualified column whose statement table is unknown or not loaded is
						// skipped without error.
						if (queryTable == null || !tableColumns.ContainsKey(queryTable.GetName().ToLower())) {
							continue;
						}
						ColumnInfoList tableColumnss = tableColumns.Get(queryTable.GetName().ToLower());
						if (tableColumnss.ContainsColumn(column.GetColumnName(), column.GetAlias())) {
							subcolumns.Add(tableColumnss.FindColumn(column.GetColumnName(), column.GetAlias()));
						}
						continue;
					}

					// preceding table information: find the table named
					string key = query.GetResolvedTableName(columnTable.GetName());
					if (!tableColumns.ContainsKey(key.ToLower())) {
						continue;
					}
					ColumnInfoList namedTableColumns = tableColumns.Get(key.ToLower());
					if (namedTableColumns.ContainsColumn(query.GetResolvedColumn(key, column.GetColumnName()).GetColumnName(), column.GetAlias())) {
						subcolumns.Add(namedTableColumns.FindColumn(query.GetResolvedColumn(key, column.GetColumnName()).GetColumnName(), column.GetAlias()));
					}
				}
			}

			return subcolumns;
		}

		// load the table to column mapping of the statement
		private void LoadTableColumns(SqlStatement query, CacheDictionary<string, ColumnInfoList> tableColumns) {
			// WITH-clause queries are loaded first, and each one's resolved columns are stored
			// under its lower-cased name, so later references to it find those columns.
			if (query.GetWithClause() != null) {
				foreach (SqlTable name in query.GetWithClause()) {
					if (name.GetQuery() != null) {
						LoadTableColumns(name.GetQuery(), tableColumns);
						tableColumns.Put(name.GetValidName().ToLower(), ResolveColumns(name.GetQuery(), tableColumns));
					}
				}
			}

			bool multipleTables = false;
			SqlCollection<SqlJoin> joins = null;
			SqlCollection<SqlTable> tables = null;

			if (query is SqlQueryStatement) {
				joins = ((SqlQueryStatement)query).GetJoins();
				if (query is SqlSelectStatement) {
					tables = ((SqlSelectStatement)query).GetTables();
				}
			}

			// More than one table or any join marks the statement as multi-table; each table's
			// columns then go through RemoveHideWildcard.
			if ((tables != null && tables.Size() > 1) || (joins != null && joins.Size() > 0)) {
				multipleTables = true;
			}

			if (joins != null) {
				foreach (SqlJoin join in joins) {
					if (join.GetTable() != null) {
						LoadTableColumns(join.GetTable(), tableColumns, multipleTables);
					}
				}
			}

			if (tables != null) {
				foreach (SqlTable table in tables) {
					LoadTableColumns(table, tableColumns, multipleTables);
				}
			}

			if (query.GetTable() != null) {
				LoadTableColumns(query.GetTable(), tableColumns, multipleTables);
			}
		}

		/// <summary>
		/// Derived tables are loaded recursively and stored under their name, then joined and
		/// nested tables are visited. A named table that is not a table-valued function is loaded
		/// only once per lower-cased name, through ListColumnsMatching and FilterVisible with the
		/// "PseudoColumns" property.
		/// </summary>
		private void LoadTableColumns(SqlTable t, CacheDictionary<string, ColumnInfoList> tableColumns, bool multipleTables) {
			if (t.GetQuery() != null) {
				LoadTableColumns(t.GetQuery(), tableColumns);
				tableColumns.Put(t.GetValidName().ToLower(), ResolveColumns(t.GetQuery(), tableColumns));
			}
			if (t.GetJoin() != null) {
				SqlTable join = t.GetJoin().GetTable();
				if (join != null) {
					LoadTableColumns(join, tableColumns, multipleTables);
				}
			}
			if (t.GetNestedJoin() != null) {
				SqlTable nestedJoin = t.GetNestedJoin();
				if (nestedJoin != null) {
					LoadTableColumns(nestedJoin, tableColumns, multipleTables);
				}
			}
			if (t.GetTableValueFunction() == null) {
				if (!StringHelper.IsNullOrEmpty(t.GetName())) {
					string tableName = t.GetValidName().ToLower();
					if (!tableColumns.ContainsKey(tableName)) {
						string pcName = GetConnectionProperty("PseudoColumns");
						ColumnInfoList list = ListColumnsMatching(t.GetCatalog(), t.GetSchema(), t.GetName(), true).FilterVisible(t.GetName(), false, pcName);
						if (multipleTables) {
							list = RemoveHideWildcard(list);
						}
						tableColumns.Put(tableName, list);
					}
				}
			}
		}

		/// <summary>
		/// tableName is used only in log messages; name filtering happens in GetTableList. Cached
		/// tables of this kind are reused when they pass the catalog and schema filter, otherwise
		/// the data layer is asked and each table is cached under its own names. Names in the
		/// "Tables" property are then appended as TABLE entries unless a table of that name already
		/// exists in the current catalog and schema.
		/// </summary>
		private TableInfo[] FetchTables(string catalogName, string schemaName, string tableName) {
			SchemaXmlBuilder sb = new SchemaXmlBuilder();
			sb.Append(MessageFormatter.Format("Executed table schema query: Table: [{0}],", new object[] { tableName }));

			long startTime = Timer2.ClockMillis();
			try {
				lock (SyncRoot) {
					LogMessage(MessageFormatter.Format("Executing table schema query: [{0}].", new object[] { tableName }), 2);
					IDataAccess dataAccess = GetDataAccess();
					if (GetBoolConnectionProperty("cachemetadata", false)) {
						dataAccess = new CachingDataAccess(this, dataAccess);
					}
					ParameterList<TableInfo> renamed = new ParameterList<TableInfo>();
					TableInfo[] tables = null;

					// first, check the cache
					if (GetBoolConnectionProperty("cachemetadatatable", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataTables, true))) {
						metadataCache.ScheduleCacheCleanup();
						tables = metadataCache.GetCachedTables(CacheObjectKind.Table);
					}
					if (tables != null) {
						tables = FilteredTableInfo(tables, catalogName, schemaName);
					}

					if (tables == null) {
						tables = dataAccess.GetTables(catalogName, schemaName);

						bool ucc = IsUpperCaseIdentifiers();
						bool returnCatalog = GetBoolConnectionProperty("ReturnCatalog", true);
						bool returnSchema = GetBoolConnectionProperty("ReturnSchema", true);
						if (ucc || !returnCatalog || !returnSchema) {
							foreach (TableInfo ti in tables) {
								string catalogName2 = ti.GetCatalogName();
								string schemaName2 = ti.GetSchemaName();
								string tableName2 = ti.GetTableName();
								if (!returnCatalog) {
									catalogName2 = null;
								}
								if (!returnSchema) {
									schemaName2 = null;
								}
								if (ucc) {
									catalogName2 = ConvertName(catalogName2);
									schemaName2 = ConvertName(schemaName2);
									tableName2 = ConvertName(tableName2);
								}
								renamed.Add(new TableInfo(catalogName2, schemaName2, tableName2, ti.GetTableType(), ti.GetProperties(), ti.GetRemark(), ti.GetIsHidden(), ti.GetExtraInfo()));
							}
							tables = renamed.y(typeof(TableInfo));
						}

						if (GetBoolConnectionProperty("cachemetadatatable", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataTables, true))) {
							foreach (TableInfo table in tables) {
								metadataCache.SetCachedTable(GetTable(table.GetCatalogName(), table.GetSchemaName(), table.GetTableName()), table, CacheObjectKind.Table);
							}
						}
					}

					// tables named in the connection string are added when missing
					string extraTables = GetConnectionProperty("Tables");
					if (!StringHelper.IsNullOrEmpty(extraTables)) {
						TableInfoList tableList = new TableInfoList(tables);
						string[] names = StringHelper.m(extraTables, true, ',', true, true);
						foreach (string name in names) {
							string catalog = ConvertName(GetCatalogName());
							string schema = ConvertName(GetSchemaName());
							string table = ConvertName(name);
							// A listed name that exists under another catalog or schema is still
							// added as a new entry with the current catalog and schema.
							if (tableList.ContainsName(table)) {
								TableInfo existing = tableList.GetByName(table);
								if (StringHelper.EqualsIgnoreCase(existing.GetCatalogName(), catalog) && StringHelper.EqualsIgnoreCase(existing.GetSchemaName(), schema)) {
									continue;
								}
							}
							tableList.Add(new TableInfo(catalog, schema, table, "TABLE", null, null, false, null));
						}
						tables = tableList.GetInnerList().y(typeof(TableInfo));
					}

					long time = Timer2.ClockMillis();
					sb.Append(" ").Append(MessageFormatter.Format("Success: {0} results ({1} ms).", new object[] { tables.Length, time - startTime }));
					LogMessage(sb.ToString(), 1);
					return tables;
				}
			}
			catch (Exception e) {
				sb.Append(" ").Append(MessageFormatter.Format("Error: {0}", new object[] { StringHelper.MessageOrEmpty(e) }));
				LogMessage(sb.ToString(), 1);
				throw e;
			}
		}

		/// <summary>
		/// Same flow as FetchTables for views, with extra names taken from the "Views" property.
		/// Each view is cached under the requested catalog and schema rather than its own, with
		/// null arguments replaced by the current names in GetTable.
		/// </summary>
		private TableInfo[] FetchViews(string catalogName, string schemaName, string viewName) {
			SchemaXmlBuilder sb = new SchemaXmlBuilder();
			sb.Append(MessageFormatter.Format("Executed table schema query: Table: [{0}],", new object[] { viewName }));

			long startTime = Timer2.ClockMillis();
			try {
				lock (SyncRoot) {
					IDataAccess dataAccess = GetDataAccess();
					if (GetBoolConnectionProperty("cachemetadata", false)) {
						dataAccess = new CachingDataAccess(this, dataAccess);
					}
					ParameterList<TableInfo> renamed = new ParameterList<TableInfo>();
					TableInfo[] views = null;

					// first, check the cache
					if (GetBoolConnectionProperty("cachemetadatatable", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataTables, true))) {
						metadataCache.ScheduleCacheCleanup();
						views = metadataCache.GetCachedTables(CacheObjectKind.View);
					}
					if (views != null) {
						views = FilteredTableInfo(views, catalogName, schemaName);
					}

					if (views == null) {
						views = dataAccess.GetViews(catalogName, schemaName);

						bool ucc = IsUpperCaseIdentifiers();
						bool returnCatalog = GetBoolConnectionProperty("ReturnCatalog", true);
						bool returnSchema = GetBoolConnectionProperty("ReturnSchema", true);
						if (ucc || !returnCatalog || !returnSchema) {
							foreach (TableInfo ti in views) {
								string catalogName2 = ti.GetCatalogName();
								string schemaName2 = ti.GetSchemaName();
								string viewName2 = ti.GetTableName();
								if (!returnCatalog) {
									catalogName2 = null;
								}
								if (!returnSchema) {
									schemaName2 = null;
								}
								if (ucc) {
									catalogName2 = ConvertName(catalogName2);
									schemaName2 = ConvertName(schemaName2);
									viewName2 = ConvertName(viewName2);
								}
								renamed.Add(new TableInfo(catalogName2, schemaName2, viewName2, ti.GetTableType(), ti.GetProperties(), ti.GetRemark(), ti.GetIsHidden(), ti.GetExtraInfo()));
							}
							views = renamed.y(typeof(TableInfo));
						}

						if (GetBoolConnectionProperty("cachemetadatatable", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataTables, true))) {
							foreach (TableInfo view in views) {
								metadataCache.SetCachedTable(GetTable(catalogName, schemaName, view.GetTableName()), view, CacheObjectKind.View);
							}
						}
					}

					// views named in the connection string are added when missing
					string extraViews = GetConnectionProperty("Views");
					if (!StringHelper.IsNullOrEmpty(extraViews)) {
						TableInfoList viewList = new TableInfoList(views);
						string[] names = StringHelper.m(extraViews, true, ',', true, true);
						foreach (string name in names) {
							string catalog = ConvertName(GetCatalogName());
							string schema = ConvertName(GetSchemaName());
							string view = ConvertName(name);
							if (viewList.ContainsName(view)) {
								TableInfo existing = viewList.GetByName(view);
								if (StringHelper.EqualsIgnoreCase(existing.GetCatalogName(), catalog) && StringHelper.EqualsIgnoreCase(existing.GetSchemaName(), schema)) {
									continue;
								}
							}
							viewList.Add(new TableInfo(catalog, schema, view, "VIEW", null, null, false, null));
						}
						views = viewList.GetInnerList().y(typeof(TableInfo));
					}

					long time = Timer2.ClockMillis();
					sb.Append(" ").Append(MessageFormatter.Format("Success: {0} results ({1} ms).", new object[] { views.Length, time - startTime }));
					LogMessage(sb.ToString(), 1);
					return views;
				}
			}
			catch (Exception e) {
				sb.Append(" ").Append(MessageFormatter.Format("Error: {0}", new object[] { StringHelper.MessageOrEmpty(e) }));
				LogMessage(sb.ToString(), 1);
				throw e;
			}
		}

		/// <summary>
		/// Same cache-then-data-layer flow for procedures; the CachingDataAccess wrapper is applied
		/// only on a cache miss, and each procedure is cached under the requested catalog and
		/// schema.
		/// </summary>
		private SpInfo[] FetchProcedures(string catalogName, string schemaName, string procedureName) {
			SchemaXmlBuilder sb = new SchemaXmlBuilder();
			sb.Append(MessageFormatter.Format("Executed procedure schema query: [{0}],", new object[] { procedureName }));

			long startTime = Timer2.ClockMillis();
			try {
				lock (SyncRoot) {
					IDataAccess dataAccess = GetDataAccess();
					SpInfo[] procedures = null;

					// first, check the cache
					if (GetBoolConnectionProperty("cachemetadataprocedures", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataProcedures, true))) {
						metadataCache.ScheduleCacheCleanup();
						procedures = metadataCache.GetCachedProcedures();
					}
					if (procedures != null) {
						procedures = FilteredSpInfo(procedures, catalogName, schemaName);
					}

					if (procedures == null) {
						if (GetBoolConnectionProperty("cachemetadata", false)) {
							dataAccess = new CachingDataAccess(this, dataAccess);
						}
						ParameterList<SpInfo> renamed = new ParameterList<SpInfo>();
						procedures = dataAccess.GetProcedures(catalogName, schemaName);

						bool ucc = IsUpperCaseIdentifiers();
						bool returnCatalog = GetBoolConnectionProperty("ReturnCatalog", true);
						bool returnSchema = GetBoolConnectionProperty("ReturnSchema", true);
						if (ucc || !returnCatalog || !returnSchema) {
							foreach (SpInfo sp in procedures) {
								string catalogName2 = sp.GetCatalogName();
								string schemaName2 = sp.GetSchemaName();
								string procedureName2 = sp.GetProcedureName();
								if (!returnCatalog) {
									catalogName2 = null;
								}
								if (!returnSchema) {
									schemaName2 = null;
								}
								if (ucc) {
									catalogName2 = ConvertName(catalogName2);
									schemaName2 = ConvertName(schemaName2);
									procedureName2 = ConvertName(procedureName2);
								}
								renamed.Add(new SpInfo(catalogName2, schemaName2, procedureName2, sp.GetProcedureType(), sp.GetDescription(), sp.GetExtraInfo()));
							}
							procedures = renamed.y(typeof(SpInfo));
						}

						if (GetBoolConnectionProperty("cachemetadataprocedures", OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CacheMetadataProcedures, true))) {
							foreach (SpInfo sp in procedures) {
								metadataCache.SetCachedProcedure(GetTable(catalogName, schemaName, sp.GetProcedureName()), sp);
							}
						}
					}

					long time = Timer2.ClockMillis();
					sb.Append(" ").Append(MessageFormatter.Format("Success: {0} results ({1} ms).", new object[] { procedures.Length, time - startTime }));
					LogMessage(sb.ToString(), 1);
					return procedures;
				}
			}
			catch (Exception e) {
				sb.Append(" ").Append(MessageFormatter.Format("Error: {0}", new object[] { StringHelper.MessageOrEmpty(e) }));
				LogMessage(sb.ToString(), 1);
				throw e;
			}
		}

		/// <summary>
		/// Null catalog or schema arguments are replaced by the connection's current names, so
		/// cache keys built for default lookups match those built with explicit names.
		/// </summary>
		private SqlTable GetTable(string catalogName, string schemaName, string tableName) {
			string catalog = catalogName;
			if (catalog == null) {
				catalog = GetCatalogName();
			}
			string schema = schemaName;
			if (schema == null) {
				schema = GetSchemaName();
			}
			SqlTable sqltable = new SqlTable(catalog, schema, tableName);
			return sqltable;
		}

		/// <summary>
		/// Filtering applies only for a dimension the options allow and the caller specified;
		/// entries with a null catalog or schema pass that test. An empty result returns null, so
		/// the caller goes to the data layer: cached tables in catalogs A and B with a request for
		/// C trigger a fetch.
		/// </summary>
		private TableInfo[] FilteredTableInfo(TableInfo[] dbTables, string catalogName, string schemaName) {
			bool multipleCatalogs = OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportsMultipleCatalogs) && catalogName != null;
			bool multipleSchemas = OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportsMultipleSchemas) && schemaName != null;
			if (!multipleCatalogs && !multipleSchemas) {
				return dbTables;
			} else {
				ParameterList<TableInfo> tablesPassedFilter = new ParameterList<TableInfo>();

				foreach (TableInfo dbTable in dbTables) {
					// if the catalog doesn't match, skip table
					if (multipleCatalogs) {
						string catalogName2 = dbTable.GetCatalogName();
						if (catalogName2 != null) {
							if (!StringHelper.EqualsIgnoreCase(catalogName2, catalogName)) {
								continue;
							}
						}
					}

					// if the schema doesn't match, skip table
					if (multipleSchemas) {
						string schemaName2 = dbTable.GetSchemaName();
						if (schemaName2 != null) {
							if (!StringHelper.EqualsIgnoreCase(schemaName2, schemaName)) {
								continue;
							}
						}
					}

					tablesPassedFilter.Add(dbTable);
				}
				if (tablesPassedFilter.Count() == 0) {
					return null;
				}
				return tablesPassedFilter.ToArray();
			}
		}

		/// <summary>
		/// Same rules as FilteredTableInfo for procedures, including null on an empty result so the
		/// caller refetches.
		/// </summary>
		private SpInfo[] FilteredSpInfo(SpInfo[] dbProcedures, string catalogName, string schemaName) {
			bool multipleCatalogs = OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportsMultipleCatalogs) && catalogName != null;
			bool multipleSchemas = OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportsMultipleSchemas) && schemaName != null;
			if (!multipleCatalogs && !multipleSchemas) {
				return dbProcedures;
			} else {
				ParameterList<SpInfo> proceduresPassedFilter = new ParameterList<SpInfo>();

				foreach (SpInfo dbSp in dbProcedures) {
					// if the catalog doesn't match, skip procedure
					if (multipleCatalogs) {
						string catalogName2 = dbSp.GetCatalogName();
						if (catalogName2 != null) {
							if (!StringHelper.EqualsIgnoreCase(catalogName2, catalogName)) {
								continue;
							}
						}
					}

					// if the schema doesn't match, skip procedure
					if (multipleSchemas) {
						string schemaName2 = dbSp.GetSchemaName();
						if (schemaName2 != null) {
							if (!StringHelper.EqualsIgnoreCase(schemaName2, schemaName)) {
								continue;
							}
						}
					}

					proceduresPassedFilter.Add(dbSp);
				}
				if (proceduresPassedFilter.Count() == 0) {
					return null;
				}
				return proceduresPassedFilter.ToArray();
			}
		}

		// copies the list with every column marked as hidden
		private static ColumnInfoList RemoveHideWildcard(ColumnInfoList newlist) {
			ParameterList<ColumnInfo> col = new ParameterList<ColumnInfo>();
			if (newlist != null) {
				for (int index = 0; index < newlist.Count(); index++) {
					ColumnInfo ci = newlist.GetAt(index);
					ColumnInfo cl = new ColumnInfo(index, ci.GetId(), ci.GetCatalogName(), ci.GetSchemaName(), ci.GetTableName(), ci.GetTableAlias(), ci.GetColumnName(), ci.GetColumnAlias(), ci.GetDataType(), ci.GetColumnSize(), ci.GetPrecision(), ci.GetScale(), ci.GetDataTypeName(), false, false, false, true, false, false, false, ci.GetDescription(), (string)null, ci.GetExtraInfo());
					col.Add(cl);
				}
			}
			ColumnInfoList result = new ColumnInfoList(col.ToArray());
			return result;
		}

		/// <summary>
		/// Shares SyncRoot with the metadata methods; the counter starts at 1, so connections get
		/// "1", "2" and so on in creation order.
		/// </summary>
		internal static string GenerateConnectionId() {
			string result = "";
			lock (SyncRoot) {
				result += nextConnectionId++;
			}
			return result;
		}

		/// <summary>
		/// Null and empty names are returned unchanged; otherwise the name is normalized by
		/// PathNormalizer.T, and a leading "~" is mapped through the web application when one is
		/// present.
		/// </summary>
		internal static string ResolveLocation(string filename) {
			// Handle a special case (filename starts with ~), resolved against the web application
			if (filename != null && filename.Length > 0) {
				filename = PathNormalizer.T(filename);
				if (filename[0] == '~') {
					string mapped = MapWebPath(filename);
					if (mapped != null) {
						filename = mapped;
					}
				}
				return filename;
			}
			return filename;
		}

		// map a path through the current web application, when there is one
		private static string MapWebPath(string filename) {
			try {
				Assembly systemWeb = null;
				Assembly[] assemblies = AppDomain.CurrentDomain.GetAssemblies();
				for (int i = 0; i < assemblies.Length; i++) {
					if (assemblies[i].FullName.StartsWith("System.Web")) {
						systemWeb = assemblies[i];
					}
				}

				if (systemWeb == null) {
					return null;
				}

				byte[] publicKeyToken = systemWeb.GetName().GetPublicKeyToken();

				StringBuilder pkToken = new StringBuilder();
				for (int x = 0; x < publicKeyToken.Length; x++) {
					pkToken.Append(publicKeyToken[x].ToString("x2"));
				}
				string typeNameTemplate = "System.Web.HttpContext, System.Web, Version=" + Environment.Version.Major + "." + Environment.Version.Minor + ".0.0, Culture=neutral, PublicKeyToken=" + pkToken.ToString();

				Type htp = Type.GetType(typeNameTemplate);
				if (htp == null) {
					return filename;
				}

				PropertyInfo currentProperty = htp.GetProperty("Current");
				object httpContext = currentProperty.GetValue(null, null);
				if (httpContext == null) {
					return null;
				}

				Type t1 = httpContext.GetType();
				if (t1 == null) {
					return null;
				}

				PropertyInfo httpContextServerProperty = t1.GetProperty("Server");
				if (httpContextServerProperty == null) {
					return null;
				}

				object httpServerUtility = httpContextServerProperty.GetValue(httpContext, null);
				if (httpServerUtility == null) {
					return null;
				}

				Type t2 = httpServerUtility.GetType();
				MethodInfo mapPath = t2.GetMethod("MapPath");
				if (!(filename.Contains("/") || filename.Contains("\\"))) {
					filename = "~/app_data/" + filename;
				}
				try {
					object str = mapPath.Invoke(httpServerUtility, new object[] { filename });
					return (str as string);
				} catch (Exception ex) {
					// Reflection wraps MapPath errors in an outer exception; the inner one is
					// rethrown, but the outer catch below still turns it into null.
					if (ex.InnerException != null) throw ex.InnerException;
					throw ex;
				}
			}
			catch (Exception) {
				return null;
			}
		}

		/// <summary>
		/// Static and shared by every connection instance, so metadata fetches of different
		/// connections wait for each other; GetColumns uses per-table locks instead.
		/// </summary>
		public static object SyncRoot = new object();
		/// <summary>
		/// Read and incremented only under SyncRoot in GenerateConnectionId.
		/// </summary>
		private static long nextConnectionId = 1L;
	}
}
