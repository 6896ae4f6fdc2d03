/*
 * Ties a connection, table and parser to two result sets attached later. It returns source rows
 * only when they match the requested table name, and it closes both sets while ignoring errors.
 */
using EvdeFen.Sql;

namespace OAuthClient
{
	class ResultContext {
		private BaseDataConnection connection;

		private SqlTable table;

		private SqlParser parser;

		private IResultSet resultSet;

		private IResultSet sourceResultSet;

		public ResultContext(BaseDataConnection connection, SqlTable table, SqlParser parser) {
			this.connection = connection;
			this.table = table;
			this.parser = parser;
		}

		public string GetTableName() {
			string name = table == null ? null : table.GetName();
			return name;
		}

		public SqlTable GetTable() {
			SqlTable result = table;
			return result;
		}

		public void SetSourceResultSet(IResultSet results) {
			sourceResultSet = results;
		}

		public void SetResultSet(IResultSet results) {
			resultSet = results;
		}

		/// <summary>
		/// Returns null for any source set that is not an EmptyResultSet, including when none was
		/// set.
		/// </summary>
		public ItemList2<ResultRow> GetTableResults() {
			if(sourceResultSet is EmptyResultSet) {
				ItemList2<ResultRow> rows = ((EmptyResultSet)sourceResultSet).GetRows();
				return rows;
			}
			else {
				return null;
			}
		}

		public ItemList2<ResultRow> GetLastResults(string name) {
			ItemList2<ResultRow> results = GetTableResults();
			if(StringHelper.IsNullOrEmpty(name) == false && results != null && results.Count() > 0) {
				// The rows are given only for the name of this context's table.
				if(!(name != null && name.Equals("") == false && StringHelper.EqualsIgnoreCase(name, GetTableName()) == false)) {
					int verbosity = connection.GetIntConnectionProperty("Verbosity", 1);
					string logFile = connection.GetLogFile();
					// At verbosity 5 or more with a log file, the last row is logged as "name :
					// value" pairs joined by " ; ". An ApiException while logging is ignored and
					// the rows are still returned.
					if(verbosity >= 5 && StringHelper.IsNullOrEmpty(logFile) == false) {
						try {
							string message = "";
							ResultRow lastRow = results.GetAt(results.Count() - 1);
							string[] names = lastRow.GetPropertyNames();
							for(int index = 0; index < names.Length; index++) {
								if(message.Length > 0) {
									message += " ; ";
								}
								message += names[index] + " : " + lastRow.GetValue(names[index], 0);
							}
							connection.LogMessage("[LastResults] " + message + "\r\n", 5);
						}
						catch(ApiException) {
						}
					}
					return results;
				}
			}
			// A mismatched or empty name, or no rows, yields a new empty list rather than null.
			return new ItemList2<ResultRow>();
		}

		public void CloseResultSets() {
			if(resultSet != null) {
				try {
					resultSet.Close();
				}
				catch(System.Exception) {
				}
			}
			if(sourceResultSet != null) {
				try {
					sourceResultSet.Close();
				}
				catch(System.Exception) {
				}
			}
		}
	}
}
