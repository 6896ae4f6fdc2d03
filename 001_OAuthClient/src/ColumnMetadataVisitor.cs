/*
 * Resolves each column of a visited query against column metadata built from schema rows. The
 * constructor picks the table name, loads column infos and renames them after BaseColumnName.
 * Visit(SqlColumn) attaches either the matching info or a bare one made from the column's name and
 * alias. The other Visit overloads do nothing.
 */
namespace OAuthClient
{
	internal class ColumnMetadataVisitor : EvdeFen.Sql.ISqlQueryVisitor
	{
		private ParameterList<ResultRow> rows;
		
		private string tableName;
		
		protected internal ColumnInfoList columnCollection;
		
		public ColumnMetadataVisitor(BaseDataConnection connection, string defaultTableName, ParameterList<ResultRow> rows, ParameterList<ResultRow> schemaRows)
		{
			this.rows = rows;
			string name = null;
			if (schemaRows != null)
			{
				// Takes the first non-null TableName value; an empty result falls back to
				// defaultTableName.
				for (int index = 0; index < schemaRows.Count(); index++)
				{
					if (name != null)
					{
						break;
					}
					name = schemaRows.Get(index).GetValue("TableName");
				}
				if (StringHelper.IsNullOrEmpty(name))
				{
					name = defaultTableName;
				}
				BaseDataAccess dataAccess = new BaseDataAccess(null);
				dataAccess.SetConnection(connection);
				EvdeFen.Sql.ColumnInfo[] loaded = dataAccess.g(name, schemaRows, false);
				EvdeFen.Sql.ColumnInfo[] infos = new EvdeFen.Sql.ColumnInfo[loaded.Length];
				for (int index = 0; index < loaded.Length; index++)
				{
					EvdeFen.Sql.ColumnInfo column = loaded[index];
					// Schema rows are read by the same index as the loaded infos, so there must be
					// at least as many rows.
					string baseColumnName = schemaRows.Get(index).GetValue("BaseColumnName");
					if (baseColumnName == null)
					{
						baseColumnName = column.GetColumnName();
					}
					infos[index] = new EvdeFen.Sql.ColumnInfo(index, column.GetTableName(), column.GetTableAlias(), baseColumnName, column.GetColumnAlias(), column);
				}
				// Without schema rows, columnCollection and the table name stay null, so every
				// column gets bare metadata.
				this.columnCollection = new ColumnInfoList(infos);
			}
			tableName = name;
		}
		
		public ColumnInfoList GetColumnCollection()
		{
			return this.columnCollection;
		}
		
		public virtual void Visit(EvdeFen.Sql.SqlTable table)
		{
		}
		
		public virtual void Visit(EvdeFen.Sql.SqlStatement statement)
		{
		}
		
		public virtual void Visit(EvdeFen.Sql.SqlColumn column)
		{
			ResolveColumn(column, this.columnCollection);
			if (column.GetMetadata() == null)
			{
				string category = "MetadataSchemaMgr";
				string message = "Unrecognized column [{0}] in query for table [{1}].";
				object[] args = new object[2];
				args[0] = column.GetColumnName();
				args[1] = "";
				throw CacheErrors.Q(category, message, args);
			}
		}
		
		public virtual void Visit(EvdeFen.Sql.SqlConditionNode node)
		{
		}
		
		private void ResolveColumn(EvdeFen.Sql.SqlColumn column, ColumnInfoList columnList)
		{
			string columnName = column.GetColumnName();
			string alias = column.GetAlias();
			if (columnList != null && columnList.ContainsColumn(columnName, alias))
			{
				// Only columns found by both name and alias get the loaded metadata.
				column.SetMetadata(CreateMeta(columnName, alias, columnList));
			}
			else
			{
				column.SetMetadata(new EvdeFen.Sql.SqlColumnMeta(new EvdeFen.Sql.ColumnInfo(columnName, column.GetAlias())));
			}
		}
		
		private EvdeFen.Sql.SqlColumnMeta CreateMeta(string columnName, string alias, ColumnInfoList columnList)
		{
			EvdeFen.Sql.ColumnInfo info = columnList.FindColumn(columnName, alias);
			EvdeFen.Sql.SqlColumnMeta meta = new EvdeFen.Sql.SqlColumnMeta(info);
			// OriginalName is set to the alias of the matched info.
			meta.OriginalName = info.GetColumnAlias();
			return meta;
		}
	}
}
