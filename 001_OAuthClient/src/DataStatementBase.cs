/*
 * Base for statements that run through a BaseDataConnection; Initialize must come first to set the
 * connection, parser and command type. Execute logs the query at verbosity 2 or above and runs the
 * preparation hooks while no prepared query exists. It then calls the subclass's ExecuteCore and
 * passes the result through WrapResult. Preparation binds parameters and applies
 * provider-function, normalization and formula rewrites to the parser, re-resolving the root table
 * when they changed anything. Any failure in Execute is logged and rethrown as a CacheException.
 */
using System;

namespace OAuthClient
{
	internal abstract class DataStatementBase : EvdeFen.Sql.IDataStatement, EvdeFen.Sql.IDataNode
	{
		protected DataStatementBase()
		{
			this.behavior = 0;
		}

		public void SetParent(EvdeFen.Sql.IDataNode CdSqlIDataNode)
		{
		}

		public EvdeFen.Sql.IDataNode GetParent()
		{
			EvdeFen.Sql.IDataNode result = null;
			
			return result;
		}

		public virtual EvdeFen.Sql.IResultSet Execute(EvdeFen.Sql.QueryParameterCollection parameters)
		{
			this.parameters = parameters;
			
			// num stays 0 unless verbosity is at least 2; in that case it holds the start time
			// passed to the result log.
			long num = 0L;
			
			if (this.context.GetVerbosity() >= 2)
			{
				num = Timer2.ClockMillis();
				
				this.context.LogMessage(MessageFormatter.Format("Executing query: [{0}].", new object[]
				{
					this.parser.GetOriginal()
				}), 2);
				
				
				if (this.parameters != null && this.parameters.Size() > 0)
				{
					SchemaXmlBuilder builder = new SchemaXmlBuilder();
					for (int i = 0; i < this.parameters.Size(); i++)
					{
						EvdeFen.Sql.QueryParameter queryParameter = this.parameters.Get(i);
						if (i != 0)
						{
							builder.Append(", ");
						}
						// Unnamed parameters are shown by index, for example "0 = 5, 1 = null".
						builder.Append((queryParameter.GetName() == null) ? (string.Concat(i)) : queryParameter.GetName());
						builder.Append(" = ");
						builder.Append((queryParameter.GetOriginalValue() == null) ? "null" : queryParameter.GetOriginalValue());
					}

					this.context.LogMessage(MessageFormatter.Format("Parameter: {0}", new object[]
					{
						builder.ToString()
					}), 2);
				}
			}
			EvdeFen.Sql.IDataAccess dataAccess = this.context.GetDataAccess();
			dataAccess.SetParent(this);
			
			EvdeFen.Sql.IResultSet ds;
			
			try
			{
				// Preparation runs only while query is null; Reset sets it back to null so the
				// next Execute prepares again.
				if (this.query == null)
				{
					this.OnInitializing();
					
					this.OnBeforeRun();
					
					this.PrepareStatement();
				}
				
				this.StampStart();
				
				ds = this.ExecuteCore();
				
				// A null result means the subclass does not handle this statement type; the catch
				// below rewraps this exception like any other failure.
				if (ds == null)
				{
					throw CacheErrors.Q("ExecuteException", "The query cannot be executed: {0} is not supported.", new object[]
					{
						this.parser.GetStatementType()
					});
				}
				
				
				this.resultSet = this.WrapResult(ds);
				
				
				// Results that support paging are not logged here.
				if (!(ds is EvdeFen.Sql.IPageResult) || !((EvdeFen.Sql.IPageResult)ds).IsPagingSupport())
				{
					if (this.context.GetVerbosity() >= 2)
					{
						ConnectionHelpers.LogQueryResult(this.context, this.parser, this.behavior, -1L, num);
					}
				}

			}
			catch (System.Exception ex)
			{
				string text = (this.parser == null) ? "<NULL>" : this.parser.GetOriginal();

				this.context.LogMessage("Query Failed: [" + text + "]. Error: " + ExceptionMessage.GetMessage(ex), 0);

				throw new CacheException("CDataStatement", ExceptionMessage.GetMessage(ex));
			}

			return resultSet;
		}

		protected internal abstract EvdeFen.Sql.IResultSet ExecuteCore();

		public BaseDataConnection GetContext()
		{
			BaseDataConnection c = context;
			
			return c;
		}

		public EvdeFen.Sql.SqlParser GetQuery()
		{
			EvdeFen.Sql.SqlParser c = parser;
			
			return c;
		}

		public int GetCommandType()
		{
			int c = commandType;
			
			return c;
		}

		public int GetBehavior()
		{
			int c = behavior;
			
			return c;
		}

		public void SetBehavior(int contextName)
		{
			behavior = contextName;
		}

		public EvdeFen.Sql.QueryParameterCollection GetCommandParameters()
		{
			EvdeFen.Sql.QueryParameterCollection cdSqlIQueryParamsCollection = parameters;
			
			return cdSqlIQueryParamsCollection;
		}

		/// <summary>
		/// Before storing, each parameter of data type 5 or 6 that holds a DateTime is turned into
		/// a string with DateTime.ToString in the current culture. UTC values are converted to
		/// local time first. A failure is reported with the parameter's name.
		/// </summary>
		public void SetParameters(EvdeFen.Sql.QueryParameterCollection parameters)
		{
			if (parameters != null)
			{
				using (EvdeFen.Sql.SqlCollectionEnum<EvdeFen.Sql.QueryParameter>  enumerator = parameters.GetEnumerator())
				{
					while (enumerator.MoveNext())
					{
						EvdeFen.Sql.QueryParameter current = enumerator.Current;
						
						if ((current.GetDataType() == 6 || current.GetDataType() == 5) && current.GetOriginalValue() is System.DateTime)
						{
							try
							{
								DateTime dateTime = (DateTime)current.GetOriginalValue();
								
								string value = "";

								if (dateTime.Kind == System.DateTimeKind.Utc)
								{
									value = dateTime.ToLocalTime().ToString();
								}
								else
								{
									value = dateTime.ToString();
								}

								current.SetValue(value);
							}
							catch (System.Exception)
							{
								throw new CacheException("Error", "Failed parsing date value for parameter " + current.GetName());
							}
						}
					}
				}
			}
			this.parameters = parameters;
		}

		/// <summary>
		/// Result-close errors propagate, but errors closing the prepared result are ignored;
		/// clearing query makes the next Execute prepare again.
		/// </summary>
		public void Reset()
		{
			if (this.resultSet != null)
			{
				this.resultSet.Close();
				this.resultSet = null;
			}
			if (this.query != null)
			{
				EvdeFen.Sql.IResultSet preparedResult = this.query.GetPreparedResult();
				if (preparedResult != null)
				{
					try
					{
						preparedResult.Close();
					}
					catch (System.Exception)
					{
					}
				}
			}
			this.query = null;
			if (this.properties != null)
			{
				this.properties = null;
			}
		}

		public virtual void Initialize(BaseDataConnection connection, EvdeFen.Sql.SqlParser sqlParser, int CommandType)
		{
			this.context = connection;
			this.parser = sqlParser;
			this.commandType = CommandType;
			
			this.rootTable = this.ResolveTable();
		}

		/// <summary>
		/// Names are lowercased, so lookups ignore case. A null value removes an existing entry but
		/// is stored as null for a new name; an empty name is ignored.
		/// </summary>
		public void SetParameter(string str, object value)
		{
			if (!StringHelper.IsNullOrEmpty(str))
			{
				if(!(this.properties != null))
				{
					this.properties = new CacheDictionary<string, object>();
				}
				
				string key = str.ToLower();

				if (this.properties.ContainsKey(key))
				{
					if (value == null)
					{
						this.properties.Remove(key);
					}
					else
					{
						this.properties.Put(key, value);
					}
				}
				else
				{
					this.properties.Put(key, value);
				}
			}
		}

		public object GetParameter(string str)
		{
			object result;
			if (!StringHelper.IsNullOrEmpty(str) && this.properties != null)
			{
				string key = str.ToLower();
				result = this.properties.Get(key);
			}
			else
			{
				result = null;
			}
			return result;
		}

		/// <summary>
		/// Created lazily from the Type configured under BinaryDataOperation; with none configured
		/// it returns null and checks again on the next call.
		/// </summary>
		internal BinaryHandler GetBinaryHandler()
		{
			if (this.binaryHandler == null)
			{
				object configAsObject = OnlineOperations.OptionBuilder.GetConfigAsObject(EvdeFen.Sql.DbOptions.BinaryDataOperation);
				if (configAsObject != null)
				{
					this.binaryHandler = (BinaryHandler)System.Activator.CreateInstance((System.Type)configAsObject);
				}
			}
			return this.binaryHandler;
		}

		/// <summary>
		/// Uses the statement's own table when parsing is disabled or the parser has a callable.
		/// Uses its resolved table when CommandType is 1 or the parser has an exec part. Returns an
		/// empty-named table when there is no statement or none of these holds.
		/// </summary>
		public static EvdeFen.Sql.SqlTable GetTargetTable(BaseDataConnection connection, EvdeFen.Sql.SqlParser parser, int CommandType)
		{
			EvdeFen.Sql.SqlTable result;
			
			if (parser.GetStatement() == null)
			{
				result = new EvdeFen.Sql.SqlTable("");
			}
			else
			{
				if (connection.IsSqlParsingDisabled())
				{
					if (parser.GetStatement() != null)
					{
						result = parser.GetStatement().GetTable();
					}
					else
					{
						result = new EvdeFen.Sql.SqlTable("");
					}
				}
				else
				{
					if (CommandType == 1 || parser.GetExec() != null)
					{
						EvdeFen.Sql.SqlTable cdSqlTable = parser.GetStatement().GetTable();
						if (cdSqlTable != null)
						{
							cdSqlTable = cdSqlTable.Resolve();
						}
						result = cdSqlTable;
					}
					else
					{
						if (parser.GetCallable() != null)
						{	
							result = parser.GetStatement().GetTable();
						}
						else
						{
							result = new EvdeFen.Sql.SqlTable("");
						}
					}
				}
			}
			return result;
		}

		public EvdeFen.Sql.IDataAccess CreateDataContextChain(EvdeFen.Sql.DataAccessOptions options)
		{
			
			EvdeFen.Sql.IDataAccess cdSqlIDataContext = context.CreateDataAccessWithOptions(options);
			
			cdSqlIDataContext.SetParent(this);
			EvdeFen.Sql.IDataAccess result = cdSqlIDataContext;
			return result;
		}

		protected internal static EvdeFen.Sql.SqlBuilder CreateBuilder()
		{
			EvdeFen.Sql.SqlBuilder result;
			try
			{
				// The dialect defaults to Sqlite when none is configured.
				result = EvdeFen.Sql.SqlBuilder.CreateBuilder(OnlineOperations.OptionBuilder.GetConfigAsString(EvdeFen.Sql.DbOptions.Dialect, "Sqlite"));
			}
			catch (System.Exception ex)
			{
				throw new CacheException("", ExceptionMessage.GetMessage(ex));
			}
			return result;
		}

		private static EvdeFen.Sql.NormalizationOption GetNormalizationOption()
		{
			string[] configAsStringArray = OnlineOperations.OptionBuilder.GetConfigAsStringArray(EvdeFen.Sql.DbOptions.NormalizationOptions, new string[0]);
			EvdeFen.Sql.NormalizationOption result = EvdeFen.Sql.NormalizationOption.BuildNormalizationOption(configAsStringArray);
			return result;
		}

		protected internal virtual void StampStart()
		{
			startTicks = Timer2.ClockMillis();
		}

		protected internal virtual EvdeFen.Sql.IResultSet WrapResult(EvdeFen.Sql.IResultSet ds)
		{
			EvdeFen.Sql.IResultSet result = ds;
			return result;
		}

		/// <summary>
		/// Parameters are bound before the rewrites, and the root table is resolved again only when
		/// a rewrite changed the statement.
		/// </summary>
		protected internal virtual void PrepareStatement()
		{
			this.EnsureParameterFormats();
			
			if (this.ApplyRewrites())
			{
				this.rootTable = this.ResolveTable();
			}
		}

		protected internal virtual void OnBeforeRun()
		{
		}

		protected internal virtual void OnInitializing()
		{
		}

		/// <summary>
		/// Returns true when any step changed the parser. The provider-function filter and optional
		/// normalization run only when SQL parsing is enabled. Normalization rebuilds the SQL text
		/// in the configured dialect and parses it again, and ReplaceParser then rebinds
		/// parameters. Formula pre-evaluation runs whenever a statement exists.
		/// </summary>
		public virtual bool ApplyRewrites()
		{
			bool flag = false;

			if (!this.context.IsSqlParsingDisabled() && this.parser.GetStatement() != null)
			{
				CustomProviderFilter cdFtProviderFunctionFilter = (CustomProviderFilter)OnlineOperations.OptionBuilder.GetConfigAsObject(EvdeFen.Sql.DbOptions.CustomizedProviderFunctionFilter);
				if (cdFtProviderFunctionFilter == null)
				{
					cdFtProviderFunctionFilter = new CustomProviderFilter();
				}
				cdFtProviderFunctionFilter.d(this.context);
				flag |= cdFtProviderFunctionFilter.Modify(this.parser);

				if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.AllowNormalizeSQL, false))
				{
					string text = CreateBuilder().Build(this.parser.GetStatement());
					this.ReplaceParser(EvdeFen.Sql.SqlParser.Parse(text));
					flag = true;
				}
			}

			if (this.parser.GetStatement() != null)
			{
				flag |= this.PreEvaluate();
			}
			
			return flag;
		}

		/// <summary>
		/// Failures are logged as a level-2 warning instead of being thrown.
		/// </summary>
		public void Normalize(EvdeFen.Sql.SqlParser bp)
		{
			try
			{
				EvdeFen.Sql.NormalizationOption cdSqlNormalizationOption = GetNormalizationOption();
				if (cdSqlNormalizationOption != null)
				{
					bp.Normalize(cdSqlNormalizationOption);
				}
			}
			catch (System.Exception ex)
			{
				this.context.LogMessage(MessageFormatter.Format("Warning: {0}", new object[]
				{
					StringHelper.MessageOrEmpty(ex)
				}), 2);
			}
		}

		public void EnsureParameterFormats()
		{
			// Binding is skipped when skipParameterBinding is set or behavior has the flag tested
			// by HasFlagTwo.
			if (!this.skipParameterBinding && !ColumnFlagChecks.HasFlagTwo(this.behavior))
			{
				ConnectionHelpers.BindParameters(parser, this.parameters, OnlineOperations.OptionBuilder.GetConfigAsStringArray(EvdeFen.Sql.DbOptions.PreferredDateFormats, new string[0]));
			}
		}

		protected internal EvdeFen.Sql.SqlTable ResolveTable()
		{
			return GetTargetTable(this.context, this.parser, this.commandType);
		}

		/// <summary>
		/// Collects the statement's columns per table once and reuses them. With no root table it
		/// returns whatever is cached, which is null until a collection has happened.
		/// </summary>
		protected internal virtual CacheDictionary<string, ColumnInfoList> GetTableCache()
		{
			CacheDictionary<string, ColumnInfoList> result;
			if (this.schemaCache != null || this.rootTable == null)
			{
				result = this.schemaCache;
			}
			else
			{
				this.schemaCache = this.context.CollectColumnsByTable(parser.GetStatement());
				result = this.schemaCache;
			}
			return result;
		}

		protected internal void ReplaceParser(EvdeFen.Sql.SqlParser Bp)
		{
			parser = Bp;
			EnsureParameterFormats();
		}

		/// <summary>
		/// Throws when both P and IsReadonlyByName hold for the column's name, unless the
		/// connection property allowreadonlycolumnsinupdate is true.
		/// </summary>
		protected internal static void CheckReadOnlyColumn(BaseDataConnection connection, EvdeFen.Sql.SqlColumn column, ColumnInfoList columns)
		{
			bool flag = connection.GetBoolConnectionProperty("allowreadonlycolumnsinupdate", false);
			bool flag2 = columns.P(column.GetColumnName()) && columns.IsReadonlyByName(column.GetColumnName());
			bool flag3 = !flag2 || flag;
			if (!flag3)
			{
				throw CacheErrors.Q("ReadOnlyException", "Column [{0}] could not be updated. This column is read-only.", new object[]
				{
					column.GetColumnName()
				});
			}
		}

		protected internal bool PreEvaluate()
		{
			FormulaEvaluationModifier modifier = new FormulaEvaluationModifier(this.GetContext());
			try
			{
				return modifier.Modify(this.parser);
			}
			catch (System.Exception x)
			{
				throw new CacheException("preEvaluate", StringHelper.MessageOrEmpty(x));
			}
		}

		protected internal BaseDataConnection context;

		protected internal int behavior;

		protected internal EvdeFen.Sql.SqlParser parser;

		protected internal int commandType;

		protected internal bool isPrepared;

		protected internal EvdeFen.Sql.IResultSet resultSet;

		protected internal EvdeFen.Sql.SqlTable rootTable;

		protected internal CacheDictionary<string, ColumnInfoList> schemaCache;

		protected internal EvdeFen.Sql.SQLQuery query;

		protected internal EvdeFen.Sql.QueryParameterCollection parameters = new EvdeFen.Sql.QueryParameterCollection();

		private bool skipParameterBinding;

		private BinaryHandler binaryHandler;

		private CacheDictionary<string, object> properties;

		/// <summary>
		/// Set by StampStart just before ExecuteCore; CachedStatement passes it to its offline
		/// query log.
		/// </summary>
		public long startTicks;

	}
}
