/*
 * Runs a replicate statement through ReplicateCommand2 under a request id held in StatementCache
 * for the run and removed in a finally block. When the statement names tables or asks for all of
 * them, each resolved table gets its own single-table statement. That statement copies the flags,
 * clears the table lists and carries the table's excluded columns, and it is rendered to SQL,
 * parsed again and run. The affected row counts are summed. Otherwise the original parsed
 * statement runs once.
 */
namespace OAuthClient
{
	using System;
	using EvdeFen.Sql;
	using EvdeFen.Sql.Util;	
	
	#pragma warning disable 0168, 1591
	sealed class ReplicateCommand : DataStatementBase
	{
		protected internal override void StampStart() 
		{
		}

		/// <summary>
		/// Returns the result set it was given.
		/// </summary>
		protected internal IResultSet WrapResult(IResultSet iResultSet)
		{
			IResultSet result = iResultSet	;
			return result;
		}

		protected internal override IResultSet ExecuteCore()
		{
			// The same id serves every per-table run and is removed in finally even when a table
			// fails; KillCommand disables entries in this cache by query id.
			string requestId = StatementCache.GetOrAdd(this, KeyGenerator.F());
			try 
			{
				SqlReplicateStatement statement = this.parser.GetReplicate();
				int total_inserted = 0;
				if(statement.IsReplicateAllQuery() || statement.GetIncludedTables().Size() > 0)
				{
					// Grouping runs before tables are resolved, so an excluded column without a
					// table name fails the whole statement before any table is replicated.
					CacheDictionary<string, SqlCollection<SqlColumn>> excludedByTable = this.GroupColumnsByTable(statement.GetExcludedColumns());
					SqlCollection<SqlTable> tables = this.ResolveTables(this.context, statement.IsReplicateAllQuery(), statement.GetIncludedTables(), statement.GetExcludedTables());
					for(int i = 0; i < tables.Size(); i++)
					{
						SqlTable table = tables.Get(i);
						string tableName = table.GetName();
						SqlReplicateStatement tableStatement = new SqlReplicateStatement((Dialect)null);
						tableStatement.SetAlterSchema(statement.IsAlterSchema());
						tableStatement.SetAutoCommit(statement.IsAutoCommit());
						tableStatement.SetCommitTransaction(statement.IsCommitTransaction());
						tableStatement.SetContinueOnError(statement.IsContinueOnError());
						tableStatement.SetDropExisting(statement.IsDropExisting());
						tableStatement.SetKeepSchema(statement.IsKeepSchema());
						tableStatement.SetSchemaOnly(statement.IsSchemaOnly());
						// Only the flags are copied; table lists, cache statement and the
						// replicate-all flag are cleared, and the single table is set next with
						// catalog, schema and name.
						tableStatement.SetIncludedTables(null);
						tableStatement.SetExcludedTables(null);
						tableStatement.SetCacheStatement(null);
						tableStatement.SetReplicateAllQuery(false);
						tableStatement.SetTable(new SqlTable(table.GetCatalog(), table.GetSchema(), table.GetName()));
						// Excluded columns are matched by lower-cased table name only, so a column
						// list for Orders applies to every resolved Orders table whatever its
						// schema.
						if(excludedByTable.Contains(tableName.ToLower()))
						{
							SqlCollection<SqlColumn> excludedColumns = excludedByTable.Get(tableName.ToLower());
							tableStatement.SetExcludedColumns(excludedColumns);
						}

						// The statement is rendered to SQL text and parsed again because Replicate
						// takes a SqlParser, not a statement object.
						SqlBuilder builder = SqlBuilder.CreateBuilder();
						builder.SetStatement(tableStatement);
						IResultSet tableResult = this.Replicate(requestId, SqlParser.Parse(builder.Build()));
						total_inserted += tableResult.GetRowsAffected();
					}

					return new CountResultSet(total_inserted);
				}
				else
				{
					return this.Replicate(requestId, this.parser);
				}

			}
			finally 
			{
				StatementCache.Remove(requestId);
			}		
		}

		private IResultSet Replicate(string reqId, SqlParser selectScanner)
		{
			ReplicateCommand2 command = new ReplicateCommand2(this.context, selectScanner);
			IResultSet result = command.Replicate(reqId);
			return result;
		}

		/// <summary>
		/// With all set, includedTbls is replaced by every table and then every view of the
		/// connection, skipping those in excludedTbls; excludedTbls is used only on that path. In
		/// both cases, names in the ReplicationSkipTables option are then removed, matched ignoring
		/// case.
		/// </summary>
		private SqlCollection<SqlTable> ResolveTables(BaseDataConnection relation, bool all, SqlCollection<SqlTable> includedTbls, SqlCollection<SqlTable> excludedTbls)
		{
			if(all)
			{
				includedTbls = new SqlCollection<SqlTable>();
				TableInfo[] tableInfos = relation.GetTables(null, null);
				TableInfo[] viewInfos = relation.GetViews(null, null);
				for(int tableIdx = 0; tableIdx < tableInfos.Length; tableIdx++)
				{
					SqlTable table = new SqlTable(tableInfos[tableIdx].GetCatalogName(), tableInfos[tableIdx].GetSchemaName(), tableInfos[tableIdx].GetTableName());
					if(!this.ContainsTable(excludedTbls, table))
					{
						includedTbls.Add(table);
					}

				}

				for(int viewIdx = 0; viewIdx < viewInfos.Length; viewIdx++)
				{
					SqlTable view = new SqlTable(viewInfos[viewIdx].GetCatalogName(), viewInfos[viewIdx].GetSchemaName(), viewInfos[viewIdx].GetTableName());
					if(!this.ContainsTable(excludedTbls, view))
					{
						includedTbls.Add(view);
					}

				}

			}

			string skipTable = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.ReplicationSkipTables);
			string[] skipTables = StringHelper.t(skipTable, true, ',');
			// Walking backwards keeps RemoveAt from shifting items not yet visited: for [A, B, C]
			// with skip list b, C is kept, B removed, A kept.
			for(int i = includedTbls.Size() - 1; i >= 0; i--)
			{
				SqlTable table = includedTbls.Get(i);
				for(int j = 0; j < skipTables.Length; j++)
				{
					if(StringHelper.EqualsIgnoreCase(table.GetName(), skipTables[j]))
					{
						includedTbls.RemoveAt(i);
						break;
					}

				}

			}

			return includedTbls;
		}

		/// <summary>
		/// A candidate matches when names are equal ignoring case and its catalog and schema are
		/// each null or equal ignoring case. A null part acts as a wildcard, so an excluded
		/// dbo.Orders without a catalog matches Orders in schema dbo of any catalog.
		/// </summary>
		private bool ContainsTable(SqlCollection<SqlTable> tbls, SqlTable tbl)
		{
			using(SqlCollectionEnum<SqlTable> enumerator = tbls.GetEnumerator())
			{
				SqlTable candidate;
				while(enumerator.MoveNext())
				{
					candidate = enumerator.Current;
					if(!((candidate.GetCatalog() != null && !StringHelper.EqualsIgnoreCase(tbl.GetCatalog(), candidate.GetCatalog())) || (candidate.GetSchema() != null && !StringHelper.EqualsIgnoreCase(tbl.GetSchema(), candidate.GetSchema())) || (!StringHelper.EqualsIgnoreCase(tbl.GetName(), candidate.GetName()))))
					{
						return true;
					}
				}
			}

			return false;
		}

		/// <summary>
		/// Keys are lower-cased table names; columns keep their input order within each table's
		/// list.
		/// </summary>
		private CacheDictionary<string, SqlCollection<SqlColumn>> GroupColumnsByTable(SqlCollection<SqlColumn> excludedCols)
		{
			CacheDictionary<string, SqlCollection<SqlColumn>> newExcludedCols = new CacheDictionary<string, SqlCollection<SqlColumn>>();
			for(int i = 0; i < excludedCols.Size(); i++)
			{
				SqlColumn column = excludedCols.Get(i);
				if(StringHelper.IsNullOrEmpty(column.GetTableName()))
				{
					throw new CacheException("ReplicateStatement", StringHelper.sQ("The '{0}' column name in include expression MUST contains tableName. Such as Table1.Column1", column.GetColumnName()));
				}

				string tableKey = column.GetTableName().ToLower();
				SqlCollection<SqlColumn> tableColumns;
				if(newExcludedCols.Contains(tableKey))
				{
					tableColumns = newExcludedCols.Get(tableKey);
				}
				else
				{
					tableColumns = new SqlCollection<SqlColumn>();
					newExcludedCols.Put(tableKey, tableColumns);
				}

				tableColumns.Add(column);
			}

			return newExcludedCols;
		}
	}
	#pragma warning restore 0168, 1591
}
