/*
 * Rewrites a parsed SQL statement so its table and column names fit the cache's naming limits. The
 * constructor builds a map from each table to its columns, pairing each original column name or
 * alias with a shortened name that is unique within that table. The overridden Visit methods then
 * swap those names in as the base SqlModifier walks the statement. With column aliasing on, the
 * original column names stay and the short name becomes the alias in the select list. With it off,
 * the short name replaces the column name and tables move into the cache schema.
 */
using System;

namespace OAuthClient
{
	internal sealed class CacheQueryRewriter : EvdeFen.Sql.SqlModifier
	{

		public CacheQueryRewriter(CacheDictionary<string, ColumnInfoList> structure, EvdeFen.Sql.SqlStatement sqlStatement, bool enableColumnAlias, string cacheSchema, ConnectionOptions options, bool forceCache)
		{
			this.includeVowels = options.GetColumnNameIncludeVowels();
			this.maxColumnSize = options.GetColumnNameMaxSize();
			this.enableColumnAlias = enableColumnAlias;
			// includeVowels, maxColumnSize and enableColumnAlias must already be set here, because
			// BuildColumnMappings reads them; cacheSchema and forceCache are not used while
			// building.
			this.columnMappings = this.BuildColumnMappings(structure, sqlStatement);
			this.cacheSchema = cacheSchema;
			this.forceCache = forceCache;
		}

		/// <summary>
		/// With forceCache, a name at or over maxColumnSize is shortened by TrimTableName, and a
		/// cache-schema table is recorded under the lowercased original name. Without column
		/// aliasing, a table that has a catalog or schema, or got a new name, is rebuilt in
		/// cacheSchema with its catalog dropped. Its join and nested-join tables are visited the
		/// same way.
		/// </summary>
		protected override EvdeFen.Sql.SqlTable Visit(EvdeFen.Sql.SqlTable sqlTable)
		{
			string tableName;
			if (this.forceCache)
			{
				tableName = this.TrimTableName(sqlTable.GetName());
				
				if (!StringHelper.EqualsIgnoreCase(tableName, sqlTable.GetName()))
				{
					string alias = sqlTable.GetName().ToLower();
					
					if (!this.renamedTables.Contains(alias))
					{
						this.renamedTables.Put(alias, new EvdeFen.Sql.SqlTable((string)null, this.cacheSchema, tableName, (string)null, (EvdeFen.Sql.SqlJoin)null, (EvdeFen.Sql.SqlTable)null, (EvdeFen.Sql.SqlQueryStatement)null, (EvdeFen.Sql.SqlFormulaColumn)null));
					}
				}
				else
				{
					tableName = sqlTable.GetName();
				}
			}
			else
			{
				tableName = sqlTable.GetName();
			}
			if (!this.enableColumnAlias)
			{
				// A bare table whose name did not change needs no rewrite.
				if (StringHelper.IsNullOrEmpty(sqlTable.GetCatalog()) && StringHelper.IsNullOrEmpty(sqlTable.GetSchema()) && StringHelper.EqualsIgnoreCase(tableName, sqlTable.GetName()))
				{
					return base.Visit(sqlTable);
				}
				EvdeFen.Sql.SqlJoin join = sqlTable.GetJoin();
				if (join != null)
				{
					// Visiting the join target recursively renames every table along a join chain.
					EvdeFen.Sql.SqlTable table = this.Visit(join.GetTable());
					join = new EvdeFen.Sql.SqlJoin(join.GetJoinType(), table, join.GetCondition(), join.IsEach(), join.HasOuter());
				}
				EvdeFen.Sql.SqlTable nestedJoin = sqlTable.GetNestedJoin();
				if (nestedJoin != null)
				{
					nestedJoin = this.Visit(nestedJoin);
				}
				if (sqlTable.HasAlias())
				{
					return new EvdeFen.Sql.SqlTable((string)null, this.cacheSchema, tableName, sqlTable.GetAlias(), join, nestedJoin, sqlTable.GetQuery(), sqlTable.GetTableValueFunction());
				}
				return new EvdeFen.Sql.SqlTable((string)null, this.cacheSchema, tableName, (string)null, join, nestedJoin, sqlTable.GetQuery(), sqlTable.GetTableValueFunction());
			}
			return base.Visit(sqlTable);
		}

		/// <summary>
		/// The lookup key is the column's table name from StringHelper.dP, or the statement's table
		/// name in lower case when that is empty. The looked-up name is the alias when aliasing is
		/// on and the column has one, otherwise the column name. A name with no mapping is kept as
		/// it is.
		/// </summary>
		protected override EvdeFen.Sql.SqlColumn Visit(EvdeFen.Sql.SqlColumn sqlColumn)
		{
			if(sqlColumn is EvdeFen.Sql.SqlGeneralColumn && !(sqlColumn is EvdeFen.Sql.SqlWildcardColumn))
			{
				string text = (sqlColumn.HasAlias() && this.enableColumnAlias) ? sqlColumn.GetAlias() : sqlColumn.GetColumnName();
				
				string tableName = StringHelper.dP(sqlColumn.GetTableName());
				
				if (StringHelper.IsNullOrEmpty(tableName))
				{
					tableName = this._statement.GetTableName().ToLower();
				}
				
				if (this.columnMappings.ContainsKey(tableName))
				{
					CacheDictionary<string, string> mapping = this.columnMappings.Get(tableName);
					
					if(mapping.ContainsKey(text))
					{
						text = mapping.Get(text);
					}
				}
				
				if (this.enableColumnAlias)
				{
					// The column already carries its mapped name as alias, so it is returned
					// untouched.
					if (StringHelper.EqualsIgnoreCase(sqlColumn.GetAlias(), text))
					{
						return sqlColumn;
					}
					// Only a column in the select list and outside any expression gets the short
					// name as its alias; everywhere else the alias is dropped.
					if (this._clause == EvdeFen.Sql.SqlModifier.CLAUSE_TYPE.COLUMNS && !this.insideExpression)
					{
						return new EvdeFen.Sql.SqlGeneralColumn(sqlColumn.GetTable(), sqlColumn.GetColumnName(), text, sqlColumn.GetValueExpr());
					}
					return new EvdeFen.Sql.SqlGeneralColumn(sqlColumn.GetTable(), sqlColumn.GetColumnName(), sqlColumn.GetValueExpr());
				}
				else
				{
					// The short name becomes the column name, and the column's table goes through
					// RenameTable, which changes nothing unless forceCache shortens its name.
					EvdeFen.Sql.SqlTable sqlTable = this.RenameTable(sqlColumn.GetTable());
					
					if (this._clause == EvdeFen.Sql.SqlModifier.CLAUSE_TYPE.COLUMNS && !this.insideExpression)
					{
						return new EvdeFen.Sql.SqlGeneralColumn(sqlTable, text, sqlColumn.GetAlias(), sqlColumn.GetValueExpr());
					}
					return new EvdeFen.Sql.SqlGeneralColumn(sqlTable, text, sqlColumn.GetValueExpr());
				}
			}
			else
			{
				// The flag marks that nested columns are inside an expression so they get no
				// alias; its previous value is restored after the base visit.
				bool wasInsideExpression = this.insideExpression;
				this.insideExpression = true;
				sqlColumn = base.Visit(sqlColumn);
				this.insideExpression = wasInsideExpression;
				return sqlColumn;
			}
		}

		/// <summary>
		/// The first pass gives every column of every table in Structure a short name, with a fresh
		/// used-name list per table. The second pass covers the statement's own plain column
		/// references under their lowercased table name. With aliasing on, each alias is shortened
		/// and stored, replacing any earlier entry. Otherwise a column name is shortened only when
		/// it has no entry yet.
		/// </summary>
		private CacheDictionary<string, CacheDictionary<string, string>> BuildColumnMappings(CacheDictionary<string, ColumnInfoList> Structure, EvdeFen.Sql.SqlStatement SqlStatement)
		{
			CacheDictionary<string, CacheDictionary<string, string>> zu = new CacheDictionary<string, CacheDictionary<string, string>>();
			
			if (Structure != null && Structure.Count() > 0)
			{
				KeyIterator d = Structure.GetKeys();
				while (d.HasNext())
				{
					string text = (string)d.Next();
					ColumnInfoList Structure2 = Structure.Get(text);
					ParameterList<string> sr = new ParameterList<string>();
					CacheDictionary<string, string> zu2 = new CacheDictionary<string, string>();
					zu.Put(text, zu2);
					
					for (int i = 0; i < Structure2.X(); i++)
					{
						EvdeFen.Sql.ColumnInfo structure = Structure2.GetColumn(i);
						string text2 = TrimColumnName(sr, structure.GetColumnName(), this.maxColumnSize, this.includeVowels);
						zu2.Put(structure.GetColumnName(), text2);
					}
				}
			}
			// An entry is added here only together with the table's entry in zu, so any table
			// found in zu3 also has a map in zu.
			CacheDictionary<string, ParameterList<string>> zu3 = new CacheDictionary<string, ParameterList<string>>();
			EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns = SqlStatement.GetColumns();
			
			for (int i = 0; i < columns.Size(); i++)
			{
				EvdeFen.Sql.SqlColumn sqlColumn = columns.Get(i);

				if (sqlColumn is EvdeFen.Sql.SqlGeneralColumn && !(sqlColumn is EvdeFen.Sql.SqlWildcardColumn))
				{
					string text = sqlColumn.GetTableName();
					if (StringHelper.IsNullOrEmpty(text))
					{
						text = SqlStatement.GetTableName().ToLower();
					}
					else
					{
						text = text.ToLower();
					}
					ParameterList<string> sr;
					CacheDictionary<string, string> zu2;
					if (zu3.ContainsKey(text))
					{
						sr = zu3.Get(text);
						zu2 = zu.Get(text);
					}
					else
					{
						sr = new ParameterList<string>();
						zu3.Put(text, sr);
						if (zu.ContainsKey(text))
						{
							zu2 = zu.Get(text);
						}
						else
						{
							zu2 = new CacheDictionary<string, string>();
							zu.Put(text, zu2);
						}
					}
					if (sqlColumn.HasAlias() && this.enableColumnAlias)
					{
						string text2 = TrimColumnName(sr, sqlColumn.GetAlias(), this.maxColumnSize, this.includeVowels);
						zu2.Put(sqlColumn.GetAlias(), text2);
					}
					else
					{
						if (!zu2.Contains(sqlColumn.GetColumnName()))
						{
							string text2 = TrimColumnName(sr, sqlColumn.GetColumnName(), this.maxColumnSize, this.includeVowels);
							zu2.Put(sqlColumn.GetColumnName(), text2);
						}
					}
				}
			}
			
			return zu;
		}

		/// <summary>
		/// Shortens to exactly maxColumnSize characters, keeping everything from the last
		/// underscore on. Example with maxColumnSize 10: "long_table_name_x" (17 characters) keeps
		/// "_x" and cuts the rest to 8 characters, giving "long_tab_x". A name with no underscore
		/// past index 0 is cut to its first maxColumnSize characters.
		/// </summary>
		private string TrimTableName(string text)
		{
			string text2 = text;
			
			if (this.forceCache && this.maxColumnSize > 0 && text2.Length >= this.maxColumnSize)
			{
				if (text.LastIndexOf('_') > 0)
				{
					string text3 = StringHelper2.Substring(text, 0, text.LastIndexOf('_'));
					
					string s = StringHelper2.Substring(text, text.LastIndexOf('_'));

					text2 = StringHelper2.Substring(text3, 0, this.maxColumnSize - s.Length) + s;
				}
				else
				{
					text2 = StringHelper2.Substring(text, 0, this.maxColumnSize);
				}
			}
			
			return text2;
		}

		/// <summary>
		/// Returns the same instance when it is null or its name needs no shortening. Otherwise it
		/// returns a copy with the new name and every other part kept.
		/// </summary>
		private EvdeFen.Sql.SqlTable RenameTable(EvdeFen.Sql.SqlTable SqlTable)
		{
			EvdeFen.Sql.SqlTable result = SqlTable;
			
			if (SqlTable != null)
			{
				string text = this.TrimTableName(SqlTable.GetName());
				if (!StringHelper.EqualsIgnoreCase(text, SqlTable.GetName()))
				{
					if (SqlTable.HasAlias())
					{
						result = new EvdeFen.Sql.SqlTable(SqlTable.GetCatalog(), SqlTable.GetSchema(), text, SqlTable.GetAlias(), SqlTable.GetJoin(), SqlTable.GetNestedJoin(), SqlTable.GetQuery(), SqlTable.GetTableValueFunction());
					}
					else
					{
						result = new EvdeFen.Sql.SqlTable(SqlTable.GetCatalog(), SqlTable.GetSchema(), text, (string)null, SqlTable.GetJoin(), SqlTable.GetNestedJoin(), SqlTable.GetQuery(), SqlTable.GetTableValueFunction());
					}
				}
			}
			
			return result;
		}

		/// <summary>
		/// Shortens a column name to at most MaxColumnSize - 1 characters; -1 means no length
		/// limit. The name returned is added to Structures, the table's list of used names.
		/// </summary>
		private static string TrimColumnName(ParameterList<string> Structures, string column, int MaxColumnSize, bool AllowSpecial)
		{
			string text = column;
			
			// Every listed vowel, y included, is removed in either case; for example "OrderDate"
			// becomes "rdrDt".
			if (!AllowSpecial)
			{
				string[] vowels = CacheQueryRewriter.Vowels;
				for (int i = 0; i < vowels.Length; i++)
				{
					string text2 = vowels[i];
					text = text.Replace(text2, "");
				}
			}
			
			int num = MaxColumnSize - 1;
			
			if (MaxColumnSize != -1 && text.Length > num)
			{
				text = StringHelper2.Substring(text, 0, num);
			}
			
			// Each clash (case-insensitive) cuts the name by one more character and fills the
			// freed width with a zero-padded counter. Example with MaxColumnSize 10: if
			// "CustomerN" is taken, "Customer01" to "Customer99" are tried. If none is free, the
			// bare "Customer" is used when it is free. Otherwise the next round tries "Custome001"
			// onward.
			while (CacheQueryRewriter.ContainsName(Structures, text))
			{
				// The name has been cut to nothing and still clashes.
				if (num == 0)
				{
					throw new CacheException("CacheSqlModified", StringHelper.sQ("The '{0}' column name could not be trimmed with max column size.", new string[]
					{
						column
					}));
				}
				num--;
				
				text = StringHelper2.Substring(text, 0, num);
				
				int num2 = 1;
				while ((double)num2 < Math.Pow(10.0, (double)(MaxColumnSize - num)))
				{
					string text3 = text + num2.ToString().PadLeft(MaxColumnSize - num, '0');
					if (!CacheQueryRewriter.ContainsName(Structures, text3))
					{
						text = text3;
						break;
					}
					num2++;
				}
				if (!CacheQueryRewriter.ContainsName(Structures, text))
				{
					break;
				}
			}
			
			Structures.Add(text);
			return text;
		}

		/// <summary>
		/// Linear scan, so names that differ only in case count as the same name.
		/// </summary>
		private static bool ContainsName(ParameterList<string> Structures, string columnName)
		{
			for (int i = 0; i < Structures.Count(); i++)
			{
				string text = Structures.Get(i);
				if (StringHelper.EqualsIgnoreCase(columnName, text))
				{
					return true;
				}
			}
			return false;
		}

		private bool enableColumnAlias;

		private bool includeVowels;

		private string cacheSchema;

		private int maxColumnSize;

		/// <summary>
		/// Built once in the constructor and only read by Visit(SqlColumn) afterwards.
		/// </summary>
		private CacheDictionary<string, CacheDictionary<string, string>> columnMappings;

		private CacheDictionary<string, EvdeFen.Sql.SqlTable> renamedTables = new CacheDictionary<string, EvdeFen.Sql.SqlTable>();

		private bool insideExpression = false;

		private bool forceCache = false;

		/// <summary>
		/// Letters removed by TrimColumnName when includeVowels is false.
		/// </summary>
		private static string[] Vowels = new string[]
		{
			"a",
			"e",
			"i",
			"o",
			"u",
			"y",
			"A",
			"E",
			"I",
			"O",
			"U",
			"Y"
		};
	}
}
