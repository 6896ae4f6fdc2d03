// The data-access chain of a connection, as OnlineOperations.CreateDataAccess builds it:
// BaseDataAccess (the connection's own answers) <- ConnectionProxy (the scripts: our definitions and the
// operations they name) <- SqlStatementDataAccess (checks and prepares the statement) <- RetryDataAccess
// (EnhancedQuery: retries a failed query as MaximumRequestRetries and RetryWaitTime say) <- LoggingDataAccess (logs
// the statements and their outcome through the connection's LogMessage).
using System;
using System.Globalization;
using System.Threading;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>The base of the chain: what the connection itself answers (its options, catalog and schema), or the
	/// driver's data access when one is given: CreateDataAccess gives none, so a data access type the driver asks
	/// for on the connection (its ConnectionStringBuilder's v()) is made when the connection is set. A statement no
	/// script runs reaches it and is refused.</summary>
	class BaseDataAccess : ProxyIDataAccess
	{
		protected BaseDataConnection connection;

		public BaseDataAccess(IDataAccess next) : base(next) { }

		public override void SetConnection(IDataConnection value)
		{
			connection = value as BaseDataConnection;
			Type driver = _next == null && connection != null ? connection.GetConnectionStringBuilder().v() : null;
			if (driver != null) _next = (IDataAccess)Activator.CreateInstance(driver);
			base.SetConnection(value);
		}

		public override DbOption GetDbOption() { return _next != null ? _next.GetDbOption() : OnlineOperations.OptionBuilder.Build(); }

		public override string[] GetCatalogs()
		{
			if (_next != null) return _next.GetCatalogs();
			return new[] { connection == null ? null : connection.GetCatalogName() };
		}

		public override SchemaInfo[] GetSchemas(string catalog)
		{
			if (_next != null) return _next.GetSchemas(catalog);
			return new[] { new SchemaInfo(catalog ?? GetCatalogs()[0], connection == null ? null : connection.GetSchemaName()) };
		}

		public override IResultSet ExecuteQuery(SQLQuery sqlQuery, QueryParameterCollection commandParameters, int behavior)
		{
			if (_next != null) return _next.ExecuteQuery(sqlQuery, commandParameters, behavior);
			string name = sqlQuery == null ? null : IDataAccessor.T(sqlQuery.GetQuery(), sqlQuery.GetCommandType());
			throw new CacheException("ExecutionException", "Invalid object name '" + name + "'.");
		}
	}

	/// <summary>Checks a statement before the scripts run it: it must have been parsed and name a table or a
	/// procedure; a SELECT's LIMIT or OFFSET cannot be negative.</summary>
	class SqlStatementDataAccess : ProxyIDataAccess
	{
		private IDataConnection connection;

		public SqlStatementDataAccess(IDataAccess next) : base(next) { }

		public override void SetConnection(IDataConnection value)
		{
			connection = value;
			base.SetConnection(value);
		}

		/// <summary>A SELECT on one of the connection's own metadata tables (sys_tables...) is MetadataDataAccess's;
		/// any other statement goes on down the chain.</summary>
		public override IResultSet ExecuteQuery(SQLQuery sqlQuery, QueryParameterCollection commandParameters, int behavior)
		{
			if (sqlQuery == null || sqlQuery.GetQuery() == null || sqlQuery.GetQuery().GetStatement() == null)
				throw new CacheException("ExecutionException", "The statement was not parsed.");
			IDataAccess system = MetadataDataAccess.ForStatement(sqlQuery, connection, this);
			if (system != null)
			{
				ScriptOperations.AskEveryColumnToEvaluate(sqlQuery.GetQuery().GetSelect());
				return system.ExecuteQuery(sqlQuery, commandParameters ?? new QueryParameterCollection(), behavior);
			}
			if (StringHelper.IsNullOrEmpty(IDataAccessor.T(sqlQuery.GetQuery(), sqlQuery.GetCommandType())))
				throw new CacheException("ExecutionException", "The statement names no table or procedure.");
			SqlQueryStatement select = sqlQuery.GetQuery().GetSelect();
			if (select != null && (select.GetLimit() < 0 || select.GetOffset() < 0))
				throw new CacheException("ExecutionException", "LIMIT and OFFSET cannot be negative.");
			return base.ExecuteQuery(sqlQuery, commandParameters ?? new QueryParameterCollection(), behavior);
		}
	}

	/// <summary>Retries a query that failed, as the part's request retries do: an answer the service marked as one
	/// to retry (a QueryError among the causes) or a failure of the connection (a web or I/O error, a time-out) is
	/// tried again up to MaximumRequestRetries attempts in all (the connection property, else the option, else 4;
	/// at least 1), waiting RetryWaitTime milliseconds (property, option, else 2000) before the next, twice as long
	/// each time. Any other error (a fault the service answered, refused credentials) is not retried.</summary>
	class RetryDataAccess : ProxyIDataAccess
	{
		private BaseDataConnection connection;

		public RetryDataAccess(IDataAccess next) : base(next) { }

		public override void SetConnection(IDataConnection value)
		{
			connection = value as BaseDataConnection;
			base.SetConnection(value);
		}

		/// <summary>A whole-number setting: the connection property, else the provider's option, else the default.</summary>
		private int Setting(string property, DbOptions option, int fallback)
		{
			int value = connection == null ? -1 : StringHelper.ParseInt(connection.GetConnectionProperty(property), -1);
			if (value > -1) return value;
			value = StringHelper.ParseInt(OnlineOperations.OptionBuilder.GetConfigAsString(option), -1);
			return value > -1 ? value : fallback;
		}

		public override IResultSet ExecuteQuery(SQLQuery sqlQuery, QueryParameterCollection commandParameters, int behavior)
		{
			int attempts = Math.Max(1, Setting("MaximumRequestRetries", DbOptions.MaximumRequestRetries, 4));
			int wait = Setting("RetryWaitTime", DbOptions.RetryWaitTime, 2000);
			for (int attempt = 1; ; attempt++)
			{
				try { return base.ExecuteQuery(sqlQuery, commandParameters, behavior); }
				catch (Exception e)
				{
					if (attempt >= attempts || !Retriable(e)) throw;
					if (connection != null) connection.LogMessage(MessageFormatter.Format("Retrying the request attempt number [{0}] after finding error: {1}", new object[] { attempt, StringHelper.MessageOrEmpty(e) }), 2);
					if (wait > 0) Thread.Sleep(wait);
					wait *= 2;
				}
			}
		}

		/// <summary>Whether an error is one to retry (see the class).</summary>
		private static bool Retriable(Exception e)
		{
			for (Exception x = e; x != null; x = x.InnerException)
				if (x is QueryError || x is System.Net.WebException || x is System.IO.IOException || x is TimeoutException) return true;
			return false;
		}
	}

	/// <summary>Logs each statement, its parameters and its outcome (rows or error) through the connection's
	/// LogMessage; metadata requests at verbosity 3.</summary>
	class LoggingDataAccess : ProxyIDataAccess
	{
		private BaseDataConnection connection;

		public LoggingDataAccess(IDataAccess next) : base(next) { }

		public override void SetConnection(IDataConnection value)
		{
			connection = value as BaseDataConnection;
			base.SetConnection(value);
		}

		private void Log(string message, int level) { if (connection != null) connection.LogMessage(message, level); }

		public override IResultSet ExecuteQuery(SQLQuery sqlQuery, QueryParameterCollection commandParameters, int behavior)
		{
			Log("Executing query: [" + (sqlQuery == null ? "" : sqlQuery.Text) + "]", 2);
			if (commandParameters != null)
				for (int i = 0; i < commandParameters.Size(); i++)
				{
					QueryParameter p = commandParameters.Get(i);
					Log("Parameter [" + p.GetName() + "] = [" + Convert.ToString(p.GetOriginalValue(), CultureInfo.InvariantCulture) + "]", 3);
				}
			try
			{
				IResultSet result = base.ExecuteQuery(sqlQuery, commandParameters, behavior);
				Log("Query executed" + (result == null ? "." : ": " + result.GetColumnCount() + " columns."), 2);
				return result;
			}
			catch (Exception e)
			{
				Log("Error: " + e.Message, 1);
				throw;
			}
		}

		public override ColumnInfo[] GetColumns(string catalog, string schema, string table)
		{
			Log("Columns of " + table + ".", 3);
			return base.GetColumns(catalog, schema, table);
		}

		public override SpParameterInfo[] GetProcedureParameters(string catalog, string schema, string procedure)
		{
			Log("Parameters of " + procedure + ".", 3);
			return base.GetProcedureParameters(catalog, schema, procedure);
		}
	}
}
