/*
 * Holds the state shared by cached result sets. The constructor takes converters, ignored type
 * errors and database options from the session, and builds one column entry per statement column.
 * Value access funnels into ConvertValue, which subclasses override; GetValue and GetTypedValue
 * supply the data type and, where needed, the column scale. CopyTo fills a clone.
 */
using System;
namespace OAuthClient
{
	internal abstract class CachedResultSetBase : EvdeFen.Sql.IResultSet
	{
		protected internal BaseDataConnection session;
		
		protected internal DataStatementBase request;
		
		protected internal EvdeFen.Sql.SqlStatement statement;
		
		protected internal EvdeFen.Sql.ColumnInfo[] columns;
		
		protected internal EvdeFen.Sql.DbOption dbOption;
		
		protected internal ValueFormatter primaryConverter;
		
		protected internal ValueFormatter secondaryConverter;
		
		protected internal int[] ignoredErrorCodes;
		
		public abstract bool Previous();
		
		public abstract bool Next();
		
		public abstract bool Absolute(int position);
		
		public abstract int GetRowIndex();
		
		public abstract CachedResultSetBase Clone();
		
		public abstract void AddNextPageWatcher(EvdeFen.Sql.INextPageWatcher watcher);
		
		protected internal CachedResultSetBase(EvdeFen.Sql.SqlStatement statement, BaseDataConnection session, DataStatementBase request)
		{
			this.statement = statement;
			this.session = session;
			this.request = request;
			// null means no type errors are ignored; an empty array means every type is.
			this.ignoredErrorCodes = null;
			if (this.session != null)
			{
				primaryConverter = this.session.GetWriteDateSettings();
				secondaryConverter = this.session.GetReadDateSettings();
				string ignoreTypeErrors = this.session.GetConnectionProperty("ignoretypeerrors");
				if (!StringHelper.IsNullOrEmpty(ignoreTypeErrors))
				{
					// Entries become codes in order; a * anywhere replaces the array with an empty
					// one, e.g. "x,*" ignores all types.
					string[] typeNames = StringHelper.sg(ignoreTypeErrors, ',');
					this.ignoredErrorCodes = new int[typeNames.Length];
					for (int index = 0; index < typeNames.Length; index++)
					{
						string typeName = typeNames[index];
						if (typeName.Equals("*"))
						{
							this.ignoredErrorCodes = new int[0];
							break;
						}
						this.ignoredErrorCodes[index] = ColumnInfoFactory.M(typeName);
					}
				}
				dbOption = this.session.GetDbOption();
			}
			else
			{
				// Without a session both converters fall back to ValueFormatter.n, no type errors
				// are ignored and dbOption stays unset.
				primaryConverter = ValueFormatter.n;
				secondaryConverter = ValueFormatter.n;
			}
			// A null statement yields an empty column array.
			EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> sqlColumns = this.statement == null ? new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>() : this.statement.GetColumns();
			columns = new EvdeFen.Sql.ColumnInfo[sqlColumns.Size()];
			for (int index = 0; index < sqlColumns.Size(); index++)
			{
				EvdeFen.Sql.SqlColumn column = sqlColumns.Get(index);
				EvdeFen.Sql.ColumnInfo info = column.GetMetadata().GetInfo();
				EvdeFen.Sql.SqlTable table = column.GetTable();
				string tableName = info.GetTableName();
				string tableAlias = table == null ? null : table.GetAlias();
				// Each entry keeps its position, table name, alias and the column's own metadata.
				columns[index] = new EvdeFen.Sql.ColumnInfo(index, ColumnInfoFactory.R(tableName, tableAlias, info.GetColumnName(), info.GetColumnAlias()), tableName, tableAlias, info);
			}
		}
		
		protected internal CachedResultSetBase()
		{
		}
		
		/// <summary>
		/// Returns the array itself, not a copy.
		/// </summary>
		public EvdeFen.Sql.ColumnInfo[] GetMetadata()
		{
			return columns;
		}
		
		/// <summary>
		/// Only clears the statement; subclasses release their own resources first.
		/// </summary>
		public virtual void Close()
		{
			statement = null;
		}
		
		public object GetValue(int index, int dataType)
		{
			return GetTypedValue(index, dataType);
		}
		
		public object GetValue(int index)
		{
			return GetRawValue(index);
		}
		
		public virtual object GetTypedValue(int index, int dataType)
		{
			int scale = 0;
			if (index > -1 && columns != null)
			{
				// Scale is looked up only for data types 7, 8 and 15; others use 0.
				if (dataType == 7 || dataType == 8 || dataType == 15)
				{
					EvdeFen.Sql.ColumnInfo column = columns[index];
					scale = column.GetScale();
				}
			}
			return ConvertValue(index, dataType, scale);
		}
		
		public virtual object GetRawValue(int index)
		{
			// 16 is used when index is negative or no columns exist; otherwise the column's
			// declared type applies.
			int dataType = 16;
			int scale = 0;
			if (index > -1 && columns != null)
			{
				EvdeFen.Sql.ColumnInfo column = columns[index];
				dataType = column.GetDataType();
				if (dataType == 7 || dataType == 8 || dataType == 15)
				{
					scale = column.GetScale();
				}
			}
			return ConvertValue(index, dataType, scale);
		}
		
		public virtual int GetRowsAffected()
		{
			// -1 unless a subclass reports a count.
			return -1;
		}
		
		public virtual int GetColumnCount()
		{
			return columns.Length;
		}
		
		public EvdeFen.Sql.SqlStatement GetStatement()
		{
			return statement;
		}
		
		protected internal bool IsIgnoredErrorCode(int dataType)
		{
			if (this.ignoredErrorCodes == null)
			{
				return false;
			}
			if (this.ignoredErrorCodes.Length == 0)
			{
				return true;
			}
			foreach (int code in this.ignoredErrorCodes)
			{
				if (code == dataType)
				{
					return true;
				}
			}
			return false;
		}
		
		/// <summary>
		/// Returns null here; subclasses read and convert the value.
		/// </summary>
		protected internal virtual object ConvertValue(int index, int dataType, int scale)
		{
			return null;
		}
		
		public virtual int GetBaseOffset()
		{
			return 0;
		}
		
		protected internal virtual void CopyTo(CachedResultSetBase target)
		{
			target.session = session;
			target.request = this.request;
			target.statement = statement;
			target.columns = columns;
			target.dbOption = dbOption;
			if (primaryConverter != null)
			{
				// Converters are passed through v() rather than assigned directly; the other
				// fields are shared references.
				target.primaryConverter = primaryConverter.v();
			}
			if (secondaryConverter != null)
			{
				target.secondaryConverter = secondaryConverter.v();
			}
		}
	}
}
