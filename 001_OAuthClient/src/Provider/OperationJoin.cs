// The engine's statements run through the connection's data-access chain (Provider/DataAccessChain.cs), at
// whose end ConnectionProxy runs the part's operations (Provider/ScriptOperations.cs), in a RequestContext whose settings hold the
// connection's settings (QboClient.ConnectionSettings) and the table's definition (entityname, objecttype,
// includecolumns), and whose object inputs hold the connection the operations read the connection's settings
// and the tables' columns from ("connection", a BaseDataConnection) and the parsed statement ("query"): a
// SELECT on a table runs ObjectSearchOperation (QueryBuilder builds the service's query, the built-in script
// qbippGetObject sends it with QueryEntityCommand, a page at a time, and each entity comes back as a row of the
// table's values in column order), a SELECT on a report runs RunReportOperation (QuickBooksReport), and
// GetOAuthAccessToken runs OAuthTokenOperation (the operation qbippAuth: AuthorizeCommand, OAuthUtility.Authorize).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.CData.QuickBooksOnline;
using System.Globalization;
using System.Linq;
using EvdeFen.Sql;

namespace OAuthClient
{
	partial class ProviderEngine
	{
		private PooledConnection dataConnection;
		/// <summary>The engine of each session, so that the end of a session's data-access chain reports a failure of
		/// the source to the engine that owns it (sourceError).</summary>
		private static readonly System.Runtime.CompilerServices.ConditionalWeakTable<BaseDataConnection, ProviderEngine> sessions = new System.Runtime.CompilerServices.ConditionalWeakTable<BaseDataConnection, ProviderEngine>();

		/// <summary>The engine whose session the connection is, else null.</summary>
		internal static ProviderEngine OwnerOf(IDataConnection connection)
		{
			ProviderEngine owner;
			BaseDataConnection session = connection as BaseDataConnection;
			return session != null && sessions.TryGetValue(session, out owner) ? owner : null;
		}

		/// <summary>The connection the operations read the connection's settings from (OAuthConnectionBuilder.
		/// ApplyOAuthSettings, the page size, the country code) and the tables' columns through (ConnectionHelpers.
		/// GetColumnInfos): this engine's properties, the addresses given in Other (BaseUrl, AuthUrl,
		/// OAuthLaunchBrowserCmd), UseOAuth on unless it is set (a BaseUrl alone turns it off in ApplyOAuthSettings,
		/// where this engine signs every request), and the country code US unless one is set.</summary>
		internal BaseDataConnection DataConnection()
		{
			if (dataConnection == null)
			{
				dataConnection = new PooledConnection("");
				sessions.Add(dataConnection, this);
			}
			foreach (KeyValuePair<string, string> p in properties) dataConnection.StoreConnectionProperty(p.Key, p.Value);
			foreach (string name in new[] { "BaseUrl", "AuthUrl", "OAuthLaunchBrowserCmd" })
				if (string.IsNullOrEmpty(GetConnectionProperty(name)) && !string.IsNullOrEmpty(Setting(name))) dataConnection.StoreConnectionProperty(name, Setting(name));
			if (string.IsNullOrEmpty(Setting("UseOAuth"))) dataConnection.StoreConnectionProperty("UseOAuth", "true");
			if (string.IsNullOrEmpty(GetConnectionProperty("CountryCode"))) dataConnection.StoreConnectionProperty("CountryCode", "US");
			if (!dataConnection.IsOpen()) dataConnection.Open();
			return dataConnection;
		}

		/// <summary>The rows of a table, as the chain returns them: each column's value by its name, as the
		/// column's type. The engine then filters, sorts and projects them (Evaluate); so a statement with a
		/// WHERE or ORDER BY asks the service for every column (see ScriptOperations.Search).</summary>
		private static List<object[]> ReadRows(TableInfo table, IResultSet result)
		{
			List<object[]> rows = new List<object[]>();
			if (result == null) return rows;
			ColumnInfo[] columns = result.GetMetadata();
			int[] indexes = table.Columns.Select(c => Array.FindIndex(columns, r => string.Equals(r.GetColumnName(), c.GetColumnName(), StringComparison.OrdinalIgnoreCase))).ToArray();
			try
			{
				while (result.Next())
				{
					object[] values = new object[table.Columns.Count];
					for (int i = 0; i < values.Length; i++)
						values[i] = indexes[i] < 0 ? null : ConvertValue(result.GetValue(indexes[i]), table.Columns[i].DataType);
					rows.Add(values);
				}
			}
			finally { result.Close(); }
			return rows;
		}

		/// <summary>A procedure's outputs, as its definition lists them, from the row the chain returns.
		/// GetOAuthAccessToken keeps the token, its secret and the company on the chain's connection ("_persist_");
		/// they become this engine's properties too, for the statements that follow.</summary>
		private ListResultSet Outputs(SpInfo proc, IResultSet result)
		{
			Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
			if (result != null)
			{
				ColumnInfo[] columns = result.GetMetadata();
				if (result.Next())
					for (int i = 0; i < columns.Length; i++) values[columns[i].GetColumnName()] = result.GetValue(i);
				result.Close();
			}
			if (proc.Operation == "oauth")
				foreach (string name in new[] { "OAuthAccessToken", "OAuthAccessTokenSecret", "CompanyId" })
				{
					object value;
					if (values.TryGetValue(name, out value) && value != null && Convert.ToString(value, CultureInfo.InvariantCulture).Length > 0)
						SetConnectionProperty(name, Convert.ToString(value, CultureInfo.InvariantCulture));
				}
			ColumnInfo[] outputs = proc.Parameters.Where(p => p.IsOutput).Select(p => new ColumnInfo(p.Name, p.Name) { DataType = p.DataType, TableName = proc.Name }).ToArray();
			object[] row = outputs.Select(c => { object v; return values.TryGetValue(c.GetColumnName(), out v) ? ConvertValue(v, c.DataType) : null; }).ToArray();
			return new ListResultSet(outputs, new List<object[]> { row }, 1);
		}
	}
}
