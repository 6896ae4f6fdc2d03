/*
 * Wraps a list of ColumnInfo entries with accessors that fetch one column by position or by name
 * and return one of its properties. It also searches by column name, alias and table alias, and
 * builds a new list of visible columns. Positional reads go through GetAt, which checks the range
 * and calls the ThrowIndexOutOfRange override. Name reads go through the base GetByName and its
 * upper-cased name index, and a missing name reaches ThrowKeyNotFound.
 */
namespace OAuthClient
{
	using System;
	using System.Linq;
	using EvdeFen.Sql;
	using EvdeFen.Sql.Util;
	using System.Data;
	using System.Data.SqlTypes;
	
	#pragma warning disable 0168, 1591
	partial class ColumnInfoList : ColumnListBase<ColumnInfo>
	{
		public ColumnInfoList(ColumnInfo[] cols) : base(cols)
		{
		}

		public ColumnInfoList() : base(new ColumnInfo[0])
		{
		}

		public ColumnInfo GetColumn(int colIdx)
		{
			ColumnInfo result = this.GetAt(colIdx);
			return result;
		}

		public ColumnInfo GetColumnByName(string colName)
		{
			// base. is required here: the int-returning GetByName below hides the base method, so
			// an unqualified call would return an ordinal instead of the column.
			ColumnInfo result = base.GetByName(colName);
			return result;
		}

		public int GetOrdinalAt(int colIdx)
		{
			int result = this.GetAt(colIdx).GetOrdinal();
			return result;
		}

		/// <summary>
		/// Hides the base GetByName and returns the column's ordinal; an absent name still ends in
		/// ThrowKeyNotFound.
		/// </summary>
		public new int GetByName(string colName)
		{
			int result = base.GetByName(colName).GetOrdinal();
			return result;
		}

		public string GetCatalogNameAt(int colIdx)
		{
			string result = this.GetAt(colIdx).GetCatalogName();
			return result;
		}

		public string GetSchemaNameAt(int colIdx)
		{
			string result = this.GetAt(colIdx).GetSchemaName();
			return result;
		}

		public string GetTableNameAt(int colIdx)
		{
			string result = this.GetAt(colIdx).GetTableName();
			return result;
		}

		public string GetColumnNameAt(int colIdx)
		{
			string result = this.GetAt(colIdx).GetColumnName();
			return result;
		}

		public string GetColumnAliasAt(int colIdx)
		{
			string result = this.GetAt(colIdx).GetColumnAlias();
			return result;
		}

		/// <summary>
		/// Returns the data type code of the column at colIdx, the positional partner of
		/// GetDataTypeByName; it adds nothing to the list.
		/// </summary>
		public int Add(int colIdx)
		{
			int result = this.GetAt(colIdx).GetDataType();
			return result;
		}

		public int GetDataTypeByName(string colName)
		{
			int result = base.GetByName(colName).GetDataType();
			return result;
		}

		public string GetDataTypeNameAt(int colIdx)
		{
			string result = this.GetAt(colIdx).GetDataTypeName();
			return result;
		}

		public bool IsDbGeneratedAt(int colIdx)
		{
			bool result = this.GetAt(colIdx).GetIsDbGenerated();
			return result;
		}

		public bool IsOwnedByDbAt(int colIdx)
		{
			bool result = this.GetAt(colIdx).GetIsOwnedByDB();
			return result;
		}

		public bool IsNullableAt(int colIdx)
		{
			bool result = this.GetAt(colIdx).GetIsNullable();
			return result;
		}

		public bool IsReadonlyAt(int colIdx)
		{
			bool result = this.GetAt(colIdx).GetIsReadonly();
			return result;
		}

		public bool IsReadonlyByName(string colName)
		{
			bool result = base.GetByName(colName).GetIsReadonly();
			return result;
		}

		public bool IsKeyAt(int colIdx)
		{
			bool result = this.GetAt(colIdx).GetIsKey();
			return result;
		}

		public bool IsKeyByName(string colName)
		{
			bool result = base.GetByName(colName).GetIsKey();
			return result;
		}

		public bool ContainsColumn(string colName, string colAlias)
		{
			bool result = !(this.FindColumn(colName, colAlias) == null);
			return result;
		}

		public ColumnInfo FindColumn(string colName, string colAlias)
		{
			// FindIndex returns -1 when nothing matches, so GetAt is reached only with a found
			// index; a CacheException from it also becomes null.
			int colIdx = this.FindIndex(colName, colAlias);
			try
			{
				return colIdx > -1 ? this.GetAt(colIdx) : null;
			}
			catch(CacheException)
			{
				return null;
			}

		}

		/// <summary>
		/// Finds the column by its name and alias in any table, as FindIndexInTable with no table filter.
		/// </summary>
		public int FindIndex(string colName, string colAlias)
		{
			int result = this.FindIndexInTable(null, colName, colAlias);
			return result;
		}

		/// <summary>
		/// Returns the first match in list order, or -1. A non-empty tableOrAlias keeps only
		/// columns whose table alias equals it ignoring case. A non-empty colAlias that differs
		/// from colNameOrAlias is compared with column aliases only; otherwise colNameOrAlias is
		/// compared with column names. Example: (null, "Id", "UserId") matches only a column
		/// aliased UserId, while (null, "Name", "NAME") matches a column named name.
		/// </summary>
		public int FindIndexInTable(string tableOrAlias, string colNameOrAlias, string colAlias)
		{
			bool colAliasFirst;
			try
			{
				colAliasFirst = !StringHelper.IsNullOrEmpty(colAlias) && !StringHelper2.EqualsIgnoreCase(colAlias, colNameOrAlias);
				for(int i = 0; i < this.Count(); i++)
				{
					ColumnInfo t = this.GetAt(i);
					if(false == StringHelper.IsNullOrEmpty(tableOrAlias) && false == StringHelper2.EqualsIgnoreCase(tableOrAlias, t.GetTableAlias()))
					{
						continue;
					}

					if(colAliasFirst)
					{
						if(StringHelper2.EqualsIgnoreCase(colAlias, t.GetColumnAlias()))
						{
							return i;
						}

					}
					else if((colNameOrAlias != null && StringHelper2.EqualsIgnoreCase(colNameOrAlias, t.GetColumnName())))
					{
						return i;
					}

				}

			}
			catch(Exception)
			{
			}

			// Exceptions during the scan are swallowed, so callers see -1 just as for a missing
			// column.
			return -1;
		}

		public ColumnInfo[] GetItems()
		{
			ColumnInfo[] result = base.items.ToArray();
			return result;
		}

		/// <summary>
		/// Builds a new list and leaves this one unchanged. A null tableName becomes empty and
		/// serves as owner table for pseudo columns without their own table name. Any exception is
		/// rethrown as a CacheException tagged ConnectionException.
		/// </summary>
		public ColumnInfoList FilterVisible(string tableName, bool displayHidden, string catalog)
		{
			ParameterList<ColumnInfo> visible = new ParameterList<ColumnInfo>();
			try
			{
				if(null == tableName)
				{
					tableName = "";
				}

				// Holds the result of ColumnInfoFactory.X per owner table under its upper-cased
				// name, so X runs once per table per call.
				CacheDictionary<string, ParameterList<PseudoColumnInfo>> pseudoColumnsByTable = new CacheDictionary<string, ParameterList<PseudoColumnInfo>>();
				using(ItemEnumerator<ColumnInfo> enumerator = base.items.GetItems()){
					while(enumerator.MoveNext())
					{
						ColumnInfo column = enumerator.Current;
						if(StringHelper.ToBool(column.GetExtraInfo("IsPseudoColumn"), false))
						{
							string ownerTableName = column.GetTableName() == null ? tableName : column.GetTableName();
							ParameterList<PseudoColumnInfo> ownerTableSchema;
							if(pseudoColumnsByTable.ContainsKey(ownerTableName.ToUpper()))
							{
								ownerTableSchema = pseudoColumnsByTable.Get(ownerTableName.ToUpper());
							}
							else
							{
								ownerTableSchema = ColumnInfoFactory.X(catalog, ownerTableName);
								pseudoColumnsByTable.Put(ownerTableName.ToUpper(), ownerTableSchema);
							}

							// A pseudo column is dropped when ColumnInfoFactory.I returns false
							// for its owner table's cached list and its column name.
							if(!ColumnInfoFactory.I(ownerTableSchema, column.GetColumnName()))
							{
								continue;
							}

						}

						// This check runs after the pseudo check, so a kept pseudo column can
						// still be dropped when displayHidden is false.
						if(!displayHidden && column.GetIsHidden())
						{
							continue;
						}

						visible.Add(column);
					}

				}

			}
			catch(Exception ex)
			{
				throw new CacheException("ConnectionException", ExceptionMessage.GetMessage(ex));
			}

			ColumnInfoList result = new ColumnInfoList(visible.y(typeof(ColumnInfo)));
			return result;
		}

		public override string GetExtraInfoByIndex(int colIdx, string attrName)
		{
			string result = this.GetAt(colIdx).GetExtraInfo(attrName);
			return result;
		}

		public override string GetExtraInfoByName(string colName, string attrName)
		{
			string result = base.GetByName(colName).GetExtraInfo(attrName);
			return result;
		}

		public override string[] ListExtraInfoNamesByIndex(int colIdx, string attrName)
		{
			string[] result = this.GetAt(colIdx).ListExtraInfoNames();
			return result;
		}

		public override string[] ListExtraInfoNamesByName(string colName)
		{
			string[] result = base.GetByName(colName).ListExtraInfoNames();
			return result;
		}

		/// <summary>
		/// Orders by column name with string.CompareTo, which is case-sensitive and culture-aware;
		/// a null item on either side counts as equal.
		/// </summary>
		public override int CompareItems(ColumnInfo _old, ColumnInfo _new)
		{
			if(_old != null && _new != null)
			{
				return _old.GetColumnName().CompareTo(_new.GetColumnName());
			}
			else
			{
				return 0;
			}

		}

		protected internal override string GetItemName(ColumnInfo col)
		{
			string result = col.GetColumnName();
			return result;
		}

		/// <summary>
		/// GetTableNameAt(0) is in range whenever Count is positive, so naming the first column's
		/// table cannot recurse here. Every path throws.
		/// </summary>
		protected internal override void ThrowIndexOutOfRange(int idx)
		{
			if(this.Count() > 0)
			{
				throw new CacheException("SqlException", CacheErrors.Format("Invalid column index [{0}] for table '{1}'.", new object[] { idx, this.GetTableNameAt(0) }));
			}
			else
			{
				throw new CacheException("SqlException", CacheErrors.Format("Invalid column index [{0}]", new object[] { idx }));
			}

		}

		/// <summary>
		/// Every path throws, so the default return after ThrowKeyNotFound in the base GetByName is
		/// never reached for this list.
		/// </summary>
		protected internal override void ThrowKeyNotFound(string key)
		{
			if(this.Count() > 0)
			{
				throw new CacheException("SqlException", CacheErrors.Format("Invalid column name '{0}' for table '{1}'.", new object[] { key, this.GetTableNameAt(0) }));
			}
			else
			{
				throw new CacheException("SqlException", CacheErrors.Format("Invalid column name '{0}'.", new object[] { key }));
			}

		}
	}
	#pragma warning restore 0168, 1591
}
