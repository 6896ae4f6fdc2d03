/*
 * Holds the per-request state and shared helpers for the operations. Initialize must run first: it
 * copies the context's input into Record, reads the entity and object settings, and sets Context,
 * which ProcessCountQueries and ApplyRecordCount rely on. BuildIncludeColumns turns a requested
 * column list into a comma-separated list of names taken from table metadata, and BuildListColumns
 * expands aggregate columns. ProcessCountQueries walks Rows and hands each row to
 * ApplyRecordCount, which calls Context.Push once per row.
 */
using System;
using EvdeFen.Sql;

namespace OAuthClient
{
	internal partial class OperationBase
	{
		/// <summary>
		/// Result rows for the current request; subclasses fill, filter and count them.
		/// </summary>
		protected internal NodeList<ResultRow> Rows = new NodeList<ResultRow>();
		protected internal BaseDataConnection Connection = null;
		protected internal IRequestContext Context = null;
		protected internal ResultRow Record = null;
		protected internal string EntityName = "";
		protected internal string ObjectType = "";
		protected internal string Prefix = "";
		protected internal string CollectionIdName = "";
		protected internal string LineKey = "";

		protected internal void Initialize(IRequestContext context)
		{
			Context = context;
			Record = context.ng();
			StringHelper.Dv(context.nf(), Record, false);
			StringHelper.H(Record, FaultPaths.ErrorMessagePaths, FaultPaths.ErrorCodePaths, FaultPaths.ErrorMessageDetailPaths, FaultPaths.ThrottleErrors, "CONTAINS");
			EntityName = context.GetInput("entityname");
			Connection = (BaseDataConnection) context.nf("connection");
			OAuthConnectionBuilder.ApplyOAuthSettings(Record, Connection);

			// The checks below run only when a parsed query exists. Without one, an empty
			// EntityName is allowed and ObjectType, LineKey and CollectionIdName keep their
			// previous values.
			SqlParser parser = (SqlParser) context.nf("query");
			if (parser != null)
			{
				if (StringHelper.IsNullOrEmpty(EntityName))
				{
					throw SettingsLookup.CreateService("500", "The EntityName must be specified.", new object[0]);
				}

				ObjectType = context.GetInput("objecttype");
				LineKey = context.GetInput("linekey");

				if (!StringHelper.IsNullOrEmpty(context.GetInput("collectionidname")))
				{
					CollectionIdName = context.GetInput("collectionidname");
				}
				else
				{
					// Falls back to "LineId" when no collectionidname input is given; either value
					// is also copied into Record.
					CollectionIdName = "LineId";
				}
				Record.SetValue("collectionidname", CollectionIdName);

				// Only the exact ObjectType "LineItem" requires a LineKey.
				if (StringHelper.IsNullOrEmpty(LineKey) && ObjectType.Equals("LineItem"))
				{
					throw SettingsLookup.CreateService("500", "LineKey must be specified if the ObjectType is LineItem.", new object[0]);
				}
			}
		}

		protected internal static EvdeFen.Sql.ColumnInfo[] GetColumnInfo(IRequestContext context, string tableName)
		{
			EvdeFen.Sql.ColumnInfo[] columns = ConnectionHelpers.GetColumnInfos(context, tableName);
			return columns;
		}

		protected internal static ColumnInfoList GetTableDefinition(IRequestContext context, string tableName)
		{
			ColumnInfoList columns = ConnectionHelpers.GetColumnList(context, tableName);
			return columns;
		}

		/// <summary>
		/// Example: columns "*" selects every column of tableName, renaming some of them as
		/// described below; the names are joined with commas in metadata order.
		/// </summary>
		protected internal string BuildIncludeColumns(IRequestContext context, IOperationContext operationContext, string columns, string tableName)
		{
			SchemaXmlBuilder builder = new SchemaXmlBuilder();
			string[] requested = StringHelper.sM(columns, ",");
			NodeList<string> columnNames = new NodeList<string>();
			int index = 0;

			while (index < requested.Length)
			{
				// Lowercased so that the Contains checks below match column names
				// case-insensitively.
				columnNames.Add(requested[index].ToLower());
				index++;
			}

			EvdeFen.Sql.ColumnInfo[] columnInfos = GetColumnInfo(context, tableName);
			foreach (EvdeFen.Sql.ColumnInfo column in columnInfos)
			{
				string name = "";

				if (columnNames.Contains(column.GetColumnName().ToLower()) || columnNames.Contains("*"))
				{
					name = column.GetColumnName();

					string dataType = column.GetExtraInfo("other:datasourcedatatype");
					// Example: an attr column "Customer_Name" is split at its last underscore and
					// emitted as "Customer.Name".
					if (dataType.Equals("attr"))
					{
						string parent = StringHelper2.Substring(name, 0, name.LastIndexOf("_"));
						string child = StringHelper2.Substring(name, name.LastIndexOf("_") + 1, name.Length);

						name = parent + "." + child;
					}
					else if (column.GetColumnName().Equals(CollectionIdName) && !columnNames.Contains(LineKey.ToLower()))
					{
						columnNames.Add(LineKey.ToLower());
					}
					else if (column.GetColumnName().Equals(EntityName + "Id") && !columnNames.Contains("id"))
					{
						name = "Id";
					}

				}

				if (!name.Equals(""))
				{
					if (builder.Length() == 0)
					{
						builder.Append(name);
					}
					else
					{
						builder.Append("," + name);
					}
				}
			}

			if (!StringHelper.IsNullOrEmpty(context.GetInput("aggregatecolumns")))
			{
				string[] aggregateColumns = StringHelper.sM(context.GetInput("aggregatecolumns"), ",");
				string[] childTables = StringHelper.sM(context.GetInput("childtables"), ",");

				index = 0;
				while (index < aggregateColumns.Length)
				{
					// Wrapping the list and the name in commas matches whole names only. Example:
					// in "Id,Line,Total" the name "Line" gives position 2, so o and j are called
					// at its start, 3. Each aggregate column is paired by index with childtables.
					int position = (builder.ToString() + ",").IndexOf("," + aggregateColumns[index] + ",");
					if (position > -1)
					{
						string listColumns = "";
						listColumns = BuildListColumns(context, operationContext, childTables[index]);

						builder.o(position + 1, position + 1 + aggregateColumns[index].Length);
						builder.j(position + 1, listColumns);
					}
					index++;
				}
			}

			string result = builder.ToString();
			return result;
		}

		/// <summary>
		/// Returns the comma-joined names of every column whose "islist" extra info is true; a
		/// missing value counts as false.
		/// </summary>
		protected internal string BuildListColumns(IRequestContext context, IOperationContext operationContext, string tableName)
		{
			SchemaXmlBuilder builder = new SchemaXmlBuilder();
			EvdeFen.Sql.ColumnInfo[] columnInfos = GetColumnInfo(context, tableName);

			foreach (EvdeFen.Sql.ColumnInfo column in columnInfos)
			{
				bool isList = StringHelper.ToBool(column.GetExtraInfo("islist"), false);
				string name = "";

				if (isList)
				{
					name = column.GetColumnName();
				}

				if (!name.Equals(""))
				{
					if (builder.Length() == 0)
					{
						builder.Append(name);
					}
					else
					{
						builder.Append("," + name);
					}
				}
			}

			string result = builder.ToString();
			return result;
		}

		/// <summary>
		/// Count aliases come from the parsed statement; with no query or statement, the list stays
		/// empty.
		/// </summary>
		public void ProcessCountQueries(bool flag)
		{
			SqlParser parser = (SqlParser) Context.nf("query");

			ParameterList<string> countAliases = new ParameterList<string>();
			if (parser != null && parser.GetStatement() != null)
			{
				countAliases = ConnectionHelpers.FindColumnAliases("count", parser.GetStatement());
			}

			int i;
			for (i = 0; i < this.Rows.I(); i++)
			{
				ApplyRecordCount(flag, this.Rows.Q(i), countAliases);
			}
		}

		/// <summary>
		/// For each row, Context.nq() is set up from the row, and the row's "qb:count" value is
		/// written to every count alias before Context.Push.
		/// </summary>
		public void ApplyRecordCount(bool flag, ResultRow row, ParameterList<string> countAliases)
		{
			Context.nq().cO(true);
			Context.nq().cc(row.cO());
			Context.nq().cn(row.cJ());
			// Only the "Entitlement" entity also copies the row's buffer data into the target.
			if (EntityName.Equals("Entitlement"))
			{
				DataRowBuffer target = ((IRowSource) (object) Context.nq()).a();
				DataRowBuffer source = ((IRowSource) (object) row).a();
				target.o(source.X());
			}

			ConnectionHelpers.SetAllProperties(countAliases, row.GetValue("qb:count"), Context.nq());

			Context.Push();
		}

		protected internal static ProviderParameter Registry = new ProviderParameter();
		protected internal static int ErrorCode = 500;
		/// <summary>
		/// Maps the operation names chosen by AddOperation to the operations that are dispatched.
		/// </summary>
		protected internal static OperationResolver Factory = new OperationResolver();

		protected internal static string FormatDate(string value)
		{
			string result = StringHelper.DD(value, "", "yyyy-MM-dd");
			return result;
		}

		protected internal static string FormatDateTime(string value)
		{
			// Both formatters pass "" as the second argument and differ only in the output
			// pattern.
			string result = StringHelper.DD(value, "", "yyyy-MM-dd'T'HH:mm:sszzz");
			return result;
		}
	}
}
