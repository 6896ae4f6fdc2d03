/*
 * Serves query rows page by page through a cursor-style interface and converts single cells on
 * request. Rows arrive either as one ready list or from a ResultCursor that can fetch further
 * pages. Next walks the current page, and at its end LoadNextPage swaps in the next page, taken
 * from the optional page cache or fetched from the cursor. cursorIndex is local to the page and
 * pageOffset counts the rows of earlier pages, so GetRowIndex gives the absolute position.
 * ConvertValue uses the column bindings to find a cell's text and then converts it by type.
 */
using System;
using System.Collections;
using EvdeFen.Sql;
using System.Collections.Generic;
using System.IO;


using System.Windows.Forms;

namespace OAuthClient
{
	internal class QueryResultSet : CachedResultSetBase, EvdeFen.Sql.INextPageWatcher, EvdeFen.Sql.IPageResult
	{
		public QueryResultSet()
		{
		}

		public QueryResultSet(ParameterList<ResultRow> rows, EvdeFen.Sql.SqlStatement statement, BaseDataConnection connection, DataStatementBase request) : this(rows, statement, connection, request, -1, false, false, true)
		{
		}

		/// <summary>
		/// Fields must be set before BuildColumnBindings, which reads the first row and the prefix
		/// flags. When caching is requested, the cache is seeded with this first page so that
		/// Absolute(-1) can return to it. Without a connection, neither caching nor tracing is
		/// enabled.
		/// </summary>
		public QueryResultSet(ParameterList<ResultRow> rows, EvdeFen.Sql.SqlStatement statement, BaseDataConnection connection, DataStatementBase request, int rowsAffected, bool cachePages, bool skipTablePrefix, bool useTableAlias) : base(statement, connection, request)
		{
			this.rows = rows;
			this.rowsAffected = rowsAffected;
			this.rowLimit = ((connection == null) ? -1 : connection.defaultPriority);
			this.skipTablePrefix = skipTablePrefix;
			this.useTableAlias = useTableAlias;
			this.cachedRowIndex = -1;
			this.cachedColumnIndex = -1;
			this.traceCursor = false;
			this.BuildColumnBindings();
			bool flag4 = connection != null;
			if (flag4)
			{
				bool flag5 = cachePages;
				if (flag5)
				{
					this.pageCache = new SU();
					this.pageCache.o(new QueryResultSet.CachedPage(this.bindings, this.rows));
				}
				this.traceCursor = (connection.GetVerbosity() >= 5 && !StringHelper.IsNullOrEmpty(connection.GetLogFile()));
			}
		}

		/// <summary>
		/// The first page comes from the cursor immediately. traceCursor is never set here, so it
		/// keeps its default false.
		/// </summary>
		public QueryResultSet(ResultCursor cursor, EvdeFen.Sql.SqlStatement statement, BaseDataConnection connection, DataStatementBase request, int rowsAffected, bool cachePages, bool skipTablePrefix, bool useTableAlias) : base(statement, connection, request)
		{
			this.cursor = cursor;
			this.rows = this.cursor.xE();
			this.rowsAffected = rowsAffected;
			this.rowLimit = ((connection == null) ? -1 : connection.defaultPriority);
			this.skipTablePrefix = skipTablePrefix;
			this.useTableAlias = useTableAlias;
			this.cachedRowIndex = -1;
			this.cachedColumnIndex = -1;
			this.BuildColumnBindings();
			bool flag4 = connection != null;
			if (flag4)
			{
				bool flag5 = cachePages;
				if (flag5)
				{
					this.pageCache = new SU();
					this.pageCache.o(new QueryResultSet.CachedPage(this.bindings, this.rows));
				}
			}
		}

		/// <summary>
		/// Null and already registered watchers are ignored, so each watcher is notified at most
		/// once per page.
		/// </summary>
		public override void AddNextPageWatcher(EvdeFen.Sql.INextPageWatcher watcher)
		{
			bool flag = watcher == null;
			if (flag)
			{
				return;
			}
			bool flag2 = this.nextPageWatchers.Contains(watcher);
			if (flag2)
			{
				return;
			}
			this.nextPageWatchers.Add(watcher);
		}

		/// <summary>
		/// Moves back only inside the current page. At index 0 or -1 it returns false, even when
		/// earlier pages exist.
		/// </summary>
		public override bool Previous()
		{
			bool flag = this.rows == null;
			bool result;
			if (flag)
			{
				result = false;
			}
			else
			{
				bool flag2 = this.cursorIndex > 0;
				if (flag2)
				{
					this.cursorIndex--;
					result = true;
				}
				else
				{
					result = false;
				}
			}
			return result;
		}

		public override bool Next()
		{
			bool flag = this.traceCursor;
			if (flag)
			{
				int count = (this.rows == null) ? 0 : this.rows.Count();
				// Logs the position before the move, counted from 1: on the third row of 50 it
				// logs "3 of 50".
				this.session.LogMessage("QueryRS.Cursor: " + (this.cursorIndex + 1) + " of " + count, 6);
			}
			bool flag2 = this.rows == null;
			bool result;
			if (flag2)
			{
				result = false;
			}
			else
			{
				// With 50 rows the cursor steps from 0 to 49 here. At 49 the next page is loaded,
				// which leaves the cursor on that page's first row.
				bool flag3 = this.cursorIndex < this.rows.Count() - 1;
				if (flag3)
				{
					this.cursorIndex++;
					result = true;
				}
				else
				{
					result = this.LoadNextPage();
				}
			}
			return result;
		}

		public override bool Absolute(int row)
		{
			// With cached pages, -1 rewinds to the first page. Without a cache, a page already
			// left cannot be reloaded, so rewinding fails once pageIndex is past 0.
			bool flag = this.pageCache != null && row == -1 && this.pageCache.T() > 0;
			bool result;
			if (flag)
			{
				result = this.MoveToFirstPage();
			}
			else
			{
				bool flag2 = row == -1;
				if (flag2)
				{
					bool flag3 = this.pageIndex > 0;
					if (flag3)
					{
						result = false;
						return result;
					}
					this.pageIndex = 0;
					this.pageOffset = 0;
					this.cursorIndex = -1;
				}
				// Turns the absolute row into a page-local index. With pageOffset 100 and 50 rows,
				// row 120 gives 20, and row 99 gives -1, which is accepted as "before the first
				// row". Row 150 gives 50 and throws.
				int index = row - this.pageOffset;
				bool flag4 = index >= -1 && index < this.rows.Count();
				if (flag4)
				{
					this.cursorIndex = index;
					result = true;
				}
				else
				{
					string source = "QueryResultSet";
					string text = "Index out of range: The index must be between 1 and {0}.";
					object[] array = new object[2];
					array[0] = 0;
					array[1] = this.rows.Count();
					throw new CacheException(source, CacheErrors.Format(text, array));
				}
			}
			return result;
		}

		public override void Close()
		{
			this.bindings = null;
			this.rows = null;
			this.cursorIndex = -1;
			this.pageOffset = 0;
			this.pageCache = null;
			this.pageIndex = 0;
			this.rowsAffected = -1;
			this.ReleaseBinaryCache();
			bool flag = this.cursor != null;
			if (flag)
			{
				this.cursor.xc();
			}
			base.Close();
		}

		public override int GetRowIndex()
		{
			// With pageOffset 100 and cursorIndex 5 this gives 105. Before the first row of the
			// first page it gives -1.
			return this.pageOffset + this.cursorIndex;
		}

		public override CachedResultSetBase Clone()
		{
			QueryResultSet copy = new QueryResultSet();
			this.CopyTo(copy);
			return copy;
		}

		public override int GetRowsAffected()
		{
			return this.rowsAffected;
		}

		/// <summary>
		/// Lets this set act as a watcher of another set and pass each notice on to its own
		/// watchers, in registration order.
		/// </summary>
		public void OnNextPage()
		{
			for (int i = 0; i < this.nextPageWatchers.Count(); i++)
			{
				this.nextPageWatchers.Get(i).OnNextPage();
			}
		}

		/// <summary>
		/// pageOffset is unchanged, so only rows of the loaded page can be reached.
		/// </summary>
		public bool SetIndexWithinPage(int index)
		{
			bool flag = index >= -1 && index < this.GetRowsInPage();
			bool result;
			if (flag)
			{
				this.cursorIndex = index;
				result = true;
			}
			else
			{
				result = false;
			}
			return result;
		}

		public void SetCacheSize(int size)
		{
			bool flag = this.pageCache != null;
			if (flag)
			{
				this.pageCache.e(size);
			}
		}

		public int GetCacheSize()
		{
			bool flag = this.pageCache != null;
			int result;
			if (flag)
			{
				result = this.pageCache.P();
			}
			else
			{
				result = 0;
			}
			return result;
		}

		public int GetRowsInPage()
		{
			bool flag = this.rows != null;
			int result;
			if (flag)
			{
				result = this.rows.Count();
			}
			else
			{
				result = 0;
			}
			return result;
		}

		public bool MoveToFirstPage()
		{
			// Succeeds only when there is a page cache and M() returns 0. The first page is
			// restored with its own bindings, and the cursor is placed before its first row.
			bool flag = this.pageCache != null && this.pageCache.M() == 0;
			bool result;
			if (flag)
			{
				QueryResultSet.CachedPage page = (QueryResultSet.CachedPage)this.pageCache.s(0);
				this.bindings = page.Bindings;
				this.rows = page.Rows;
				this.pageIndex = 0;
				this.pageOffset = 0;
				this.cursorIndex = -1;
				result = true;
			}
			else
			{
				result = false;
			}
			return result;
		}

		public bool NextPage()
		{
			return this.LoadNextPage();
		}

		public bool IsPagingSupport()
		{
			return true;
		}

		public ResultRow GetCurrentRow()
		{
			bool flag = this.rows == null;
			ResultRow result;
			if (flag)
			{
				result = null;
			}
			else
			{
				bool flag2 = this.cursorIndex == -1;
				if (flag2)
				{
					result = null;
				}
				else
				{
					result = this.rows.Get(this.cursorIndex);
				}
			}
			return result;
		}

		/// <summary>
		/// The copy gets the same bindings array and the same page position. Its cursor, rowLimit,
		/// prefix flags and watchers are not copied, so its FetchNextPage always returns null.
		/// </summary>
		protected internal override void CopyTo(CachedResultSetBase other)
		{
			QueryResultSet target = (QueryResultSet)other;
			target.rowsAffected = this.rowsAffected;
			target.rows = this.rows;
			target.bindings = this.bindings;
			target.cursorIndex = this.cursorIndex;
			target.pageOffset = this.pageOffset;
			target.pageCache = this.pageCache;
			target.pageIndex = this.pageIndex;
			base.CopyTo(other);
		}

		/// <summary>
		/// Order of work: locate the raw text, let a formula or constant replace it, then either
		/// pass binary columns to the binary handler or convert the text by type. Only conversion
		/// errors go through IsIgnoredErrorCode, while formula errors always throw.
		/// </summary>
		protected internal override object ConvertValue(int columnIndex, int targetType, int options)
		{
			bool flag = this.cursorIndex == -1;
			if (flag)
			{
				throw new CacheException("CBaseResultSet", CacheErrors.Format("You must iterate through the result set and check for the next row before reading from it.", new object[0]));
			}
			EvdeFen.Sql.SqlColumn sqlColumn = base.statement.GetColumns().Get(columnIndex);
			EvdeFen.Sql.SqlColumnMeta metadata = sqlColumn.GetMetadata();
			bool flag2 = metadata == null || this.rows == null || this.rows.Get(this.cursorIndex) == null;
			object result;
			if (flag2)
			{
				result = null;
			}
			else
			{
				QueryResultSet.ColumnBinding binding = this.bindings[columnIndex];
				int sourceIndex = binding.SourceIndex;
				string text = null;
				ResultRow row = this.rows.Get(this.cursorIndex);
				// Past the row limit, non-key columns read as type 16 get a fixed placeholder
				// instead of data, cut to the column size minus one. For example, a column size of
				// 10 keeps "N/A-Trial". A rowLimit of -1 turns this off.
				bool flag3 = this.rowLimit != -1 && this.GetRowIndex() >= this.rowLimit && targetType == 16 && !metadata.GetInfo().GetIsKey();
				if (flag3)
				{
					text = "N/A-Trial Version";
					bool flag4 = metadata.GetInfo().GetColumnSize() < "N/A-Trial Version".Length;
					if (flag4)
					{
						text = "N/A-Trial Version".Substring(0, metadata.GetInfo().GetColumnSize() - 1);
					}
				}
				else
				{
					// A SourceIndex of 0 or more reads by position, and text stays null if the
					// row's list is shorter. Otherwise the value is read by ResolvedKey, unless
					// cK() is true for the row.
					bool flag5 = sourceIndex > -1;
					if (flag5)
					{
						ArrayList list = ((IRowSource)row).cO();
						bool flag6 = list.Count > sourceIndex;
						if (flag6)
						{
							text = (string)list[sourceIndex];
						}
					}
					else
					{
						bool flag7 = row.cK();
						if (!flag7)
						{
							text = ((IRowSource)row).a().Kx(binding.ResolvedKey, true);
						}
					}
				}
				bool flag8 = metadata.Formula != null && metadata.EvaluateFormula;
				if (flag8)
				{
					try
					{
						// -99 marks a formula with no function. In that case the evaluated value
						// is formatted to text and converted below, unless targetType is also -99.
						int returnType = -99;
						EvdeFen.Sql.IFunction function = metadata.Formula.GetFunction();
						bool flag9 = function != null;
						if (flag9)
						{
							returnType = metadata.Formula.GetFunction().GetReturnDataType();
						}
						object value = metadata.Formula.Evaluate(row);
						bool flag10 = returnType == targetType;
						if (flag10)
						{
							return value;
						}
						text = base.secondaryConverter.Format(value);
					}
					catch (System.Exception ex)
					{
						throw new CacheException("", ExceptionMessage.GetMessage(ex));
					}
				}
				else
				{
					bool flag11 = metadata.SqlConstant != null && metadata.EvaluateConstant;
					if (flag11)
					{
						text = metadata.SqlConstant.GetValueAsString(null);
					}
				}
				EvdeFen.Sql.ColumnInfo info = metadata.GetInfo();
				bool flag12 = targetType == 1;
				if (flag12)
				{
					// Binary columns read as type 1 go through the request's binary handler.
					// Without a handler, the text is converted like any other value.
					bool flag13 = info.GetDataType() == 1 && info.GetBinaryDataType() == 3;
					if (flag13)
					{
						BinaryHandler binaryHandler = (base.request == null) ? null : base.request.GetBinaryHandler();
						bool flag14 = binaryHandler != null;
						if (flag14)
						{
							return this.ReadBinaryValue(binaryHandler, info, columnIndex, text);
						}
					}
				}

				try
				{
					// For target 16 the text is parsed by column type and formatted back. Type 5
					// uses yyyy-MM-dd. Type 17 uses HH:mm:ss, with .fff added when hP() is
					// positive. Type 1 is returned unchanged. Type 6 calls T instead of Parse when
					// the column's useIndependentTime extra info is true.
					bool flag15 = targetType == 16;
					if (flag15)
					{
						bool flag16 = info != null;
						if (flag16)
						{
							int dataType = info.GetDataType();
							bool flag17 = dataType == 6;
							if (flag17)
							{
								bool flag18 = StringHelper.ToBool(info.GetExtraInfo("useIndependentTime"), false);
								if (flag18)
								{
									KeyGenerator independentValue = (KeyGenerator)base.secondaryConverter.T(text, dataType, options, false);
									return this.primaryConverter.Format(independentValue);
								}
								KeyGenerator dateTimeValue = (KeyGenerator)base.secondaryConverter.Parse(text, dataType, options);
								return this.primaryConverter.Format(dateTimeValue);
							}
							else
							{
								bool flag19 = dataType == 5;
								if (flag19)
								{
									KeyGenerator dateValue = (KeyGenerator)base.secondaryConverter.Parse(text, dataType, options);
									return this.primaryConverter.Format(dateValue, "yyyy-MM-dd");
								}
								bool flag20 = dataType == 17;
								if (flag20)
								{
									KeyGenerator timeValue = (KeyGenerator)base.secondaryConverter.Parse(text, dataType, options);
									string format;
									bool flag21 = timeValue.hP() > 0;
									if (flag21)
									{
										format = "HH:mm:ss.fff";
									}
									else
									{
										format = "HH:mm:ss";
									}
									return this.primaryConverter.Format(timeValue, format);
								}
								bool flag22 = dataType == 1;
								if (flag22)
								{
									return text;
								}
								object value2 = base.secondaryConverter.Parse(text, dataType, options);
								return this.primaryConverter.Format(value2);
							}
						}
					}
					else
					{
						// A column typed 5 or 6 is parsed by its own type. Other column types fall
						// through to the final Parse with targetType.
						bool flag23 = targetType == 5 || targetType == 6;
						if (flag23)
						{
							bool flag24 = info != null;
							if (flag24)
							{
								int dataType2 = info.GetDataType();
								bool flag25 = false;
								bool flag26 = dataType2 == 6;
								if (flag26)
								{
									flag25 = StringHelper.ToBool(info.GetExtraInfo("useIndependentTime"), false);
								}
								bool flag27 = flag25;
								if (flag27)
								{
									return base.secondaryConverter.T(text, dataType2, options, false);
								}
								bool flag28 = dataType2 == 5 || dataType2 == 6;
								if (flag28)
								{
									return base.secondaryConverter.Parse(text, dataType2, options);
								}
							}
						}
					}
					return base.secondaryConverter.Parse(text, targetType, options);
				}
				catch (System.Exception ex2)
				{
					// A conversion failure becomes null only for target types accepted by
					// IsIgnoredErrorCode, and it is logged when a session exists.
					bool flag29 = this.IsIgnoredErrorCode(targetType);
					if (flag29)
					{
						bool flag30 = this.session != null;
						if (flag30)
						{
							this.session.LogMessage(ExceptionMessage.GetMessage(ex2), 0);
						}
						result = null;
					}
					else
					{
						throw ex2;
					}
				}
			}
			return result;
		}

		internal ParameterList<ResultRow> GetRows()
		{
			return this.rows;
		}

		public override int GetBaseOffset()
		{
			return (this.rows == null) ? 0 : this.rows.Count();
		}

		/// <summary>
		/// Only the page's first row is inspected. When cK() is true for it, its cJ()
		/// name-to-position map gives every column a positional SourceIndex. Otherwise SourceIndex
		/// is -1 and ResolvedKey is derived from the column name.
		/// </summary>
		protected internal void BuildColumnBindings()
		{
			Hashtable columnIndexes = null;
			bool flag = this.rows != null && this.rows.Count() > 0 && ((IRowSource)this.rows.Get(0)).cK();
			if (flag)
			{
				columnIndexes = ((IRowSource)this.rows.Get(0)).cJ();
			}
			bool flag2 = base.statement == null;
			if (flag2)
			{
				this.bindings = new QueryResultSet.ColumnBinding[0];
			}
			else
			{
				this.bindings = new QueryResultSet.ColumnBinding[base.statement.GetColumns().Size()];
				bool isJoin = base.statement.IsJoinQuery();
				for (int i = 0; i < base.statement.GetColumns().Size(); i++)
				{
					QueryResultSet.ColumnBinding binding = new QueryResultSet.ColumnBinding();
					EvdeFen.Sql.SqlColumnMeta metadata = base.statement.GetColumns().Get(i).GetMetadata();
					bool flag4 = columnIndexes != null && metadata.OriginalName != null;
					string text;
					if (flag4)
					{
						// Join columns without a formula are looked up as a lowercased
						// table.column key: alias "o" with column "Id" gives "o.id". If that key
						// is absent, "Id" as written is tried. A miss on both leaves SourceIndex
						// at -1.
						bool flag5 = !this.skipTablePrefix && isJoin && metadata.Formula == null;
						if (flag5)
						{
							string tableName = this.useTableAlias ? metadata.GetInfo().GetTableAlias() : metadata.GetInfo().GetTableName();
							text = (tableName + "." + metadata.OriginalName).ToLower();
						}
						else
						{
							text = metadata.OriginalName.ToLower();
						}
						object obj = null;
						bool flag6 = columnIndexes.ContainsKey(text);
						if (flag6)
						{
							obj = columnIndexes[text];
						}
						else
						{
							bool flag7 = columnIndexes.ContainsKey(metadata.OriginalName);
							if (flag7)
							{
								obj = columnIndexes[metadata.OriginalName];
							}
						}
						bool flag8 = obj != null;
						if (flag8)
						{
							binding.SourceIndex = (int)obj;
						}
						else
						{
							binding.SourceIndex = -1;
						}
					}
					else
					{
						binding.SourceIndex = -1;
						bool flag9 = isJoin;
						string qualifiedName;
						if (flag9)
						{
							// Falls back to the statement's table. If that is missing too, the
							// null concatenates as empty, giving ".Name".
							string tableName = metadata.GetInfo().GetTableName();
							bool flag10 = tableName == null;
							if (flag10)
							{
								EvdeFen.Sql.SqlTable table = base.statement.GetTable();
								bool flag11 = table != null;
								if (flag11)
								{
									tableName = table.GetName();
								}
							}
							qualifiedName = tableName + "." + metadata.OriginalName;
						}
						else
						{
							qualifiedName = metadata.OriginalName;
						}
						bool flag12 = qualifiedName != null;
						if (flag12)
						{
							qualifiedName = StringHelper.sO(qualifiedName, true);
							// If the key resolves to null, OriginalName in the statement metadata
							// is rewritten by StringHelper.dg and resolved again. The rewrite
							// stays on the metadata.
							bool flag13 = metadata != null && (binding.ResolvedKey = TextUtil.Fi(qualifiedName)) == null;
							if (flag13)
							{
								metadata.OriginalName = StringHelper.dg(metadata.OriginalName);
								binding.ResolvedKey = TextUtil.Fi(metadata.OriginalName);
							}
						}
					}
					this.bindings[i] = binding;
				}
			}
		}

		private bool LoadNextPage()
		{
			// pageIndex advances first, and it stays advanced even when no page follows.
			this.pageIndex++;
			bool flag = this.pageCache != null && this.pageIndex < this.pageCache.T();
			bool result;
			if (flag)
			{
				QueryResultSet.CachedPage page = (QueryResultSet.CachedPage)this.pageCache.s(this.pageIndex);
				// Grows by the size of the page being left: with 50-row pages, going from page 0
				// to page 1 raises it from 0 to 50.
				this.pageOffset += ((this.rows == null) ? 0 : this.rows.Count());
				this.bindings = page.Bindings;
				this.rows = page.Rows;
				// Set to 0, not -1, so a Next that triggered the load is already on the new page's
				// first row.
				this.cursorIndex = 0;
				result = true;
			}
			else
			{
				ParameterList<ResultRow> nextRows = this.FetchNextPage();
				bool flag2 = nextRows == null || nextRows.Count() == 0;
				if (flag2)
				{
					// At the end the page becomes an empty list rather than null, and pageOffset
					// is not advanced. Each further Next tries to fetch again.
					this.rows = new ParameterList<ResultRow>();
					this.cursorIndex = 0;
					result = false;
				}
				else
				{
					this.pageOffset += ((this.rows == null) ? 0 : this.rows.Count());
					this.rows = nextRows;
					this.BuildColumnBindings();
					this.cursorIndex = 0;
					bool flag3 = this.pageCache != null;
					if (flag3)
					{
						this.pageCache.o(new QueryResultSet.CachedPage(this.bindings, this.rows));
					}
					result = true;
				}
			}
			return result;
		}

		private ParameterList<ResultRow> FetchNextPage()
		{
			bool flag = this.cursor == null;
			ParameterList<ResultRow> result;
			if (flag)
			{
				result = null;
			}
			else
			{
				try
				{
					bool flag2 = !this.cursor.xY();
					if (flag2)
					{
						result = null;
					}
					else
					{
						// Watchers are told about the new page before it is fetched. An exception
						// from a watcher is logged and rethrown like a fetch error.
						for (int i = 0; i < this.nextPageWatchers.Count(); i++)
						{
							this.nextPageWatchers.Get(i).OnNextPage();
						}
						result = this.cursor.xE();
					}
				}
				catch (System.Exception ex)
				{
					this.session.LogMessage("Error: " + StringHelper.MessageOrEmpty(ex), 0);
					throw new CacheException("", ExceptionMessage.GetMessage(ex));
				}
			}
			return result;
		}

		/// <summary>
		/// Caches binary values for one row, by column. The cache is dropped when the absolute row
		/// index changes. A cached byte[] is returned directly, and DBNull marks a null result so
		/// the handler is not called again for that cell.
		/// </summary>
		private object ReadBinaryValue(BinaryHandler handler, EvdeFen.Sql.ColumnInfo info, int columnIndex, string value)
		{
			bool flag = this.cachedValues == null || this.cachedRowIndex != this.GetRowIndex();
			if (flag)
			{
				this.cachedValues = new object[this.GetColumnCount()];
			}
			else
			{
				object obj = this.cachedValues[columnIndex];
				bool flag2 = obj is byte[];
				if (flag2)
				{
					object result = obj;
					return result;
				}
				bool flag3 = obj == DBNull.Value;
				if (flag3)
				{
					object result = null;
					return result;
				}
			}
			ResultRow row = RowFactory.j();
			row.SetValue("Value", value);
			object obj2 = handler.u(this.session, info, row);
			this.cachedRowIndex = this.GetRowIndex();
			this.cachedColumnIndex = columnIndex;
			bool flag4 = obj2 != null;
			if (flag4)
			{
				System.IO.MemoryStream memoryStream = new System.IO.MemoryStream();
				// A non-null handler result must be a TbT. It is read in 1024-byte chunks until hw
				// returns 0 or less, then nV is called and the bytes are returned as one array.
				TbT stream = (TbT)obj2;
				byte[] buffer = new byte[1024];
				while (true)
				{
					int read = stream.hw(buffer, 0, 1024);
					bool flag5 = read > 0;
					if (flag5)
					{
						memoryStream.Write(buffer, 0, read);
					}
					else
					{
						break;
					}
				}
				stream.nV();
				obj2 = memoryStream.ToArray();
			}
			this.cachedValues[columnIndex] = ((obj2 == null) ? DBNull.Value : obj2);
			return obj2;
		}

		private void ReleaseBinaryCache()
		{
			bool flag = this.binaryStream != null;
			if (flag)
			{
				try
				{
					// Any error here is ignored, and the field is cleared regardless.
					this.binaryStream.nV();
				}
				catch (System.Exception)
				{
				}
				finally
				{
					this.binaryStream = null;
				}
			}
			this.cachedRowIndex = -1;
			this.cachedColumnIndex = -1;
			this.cachedValues = null;
		}

		private int rowsAffected = -1;

		private int pageOffset = 0;

		private ParameterList<ResultRow> rows;

		private ResultCursor cursor;

		private int rowLimit = -1;

		protected internal int cursorIndex = -1;

		private QueryResultSet.ColumnBinding[] bindings;

		private SU pageCache;

		private bool skipTablePrefix;

		private bool useTableAlias;

		private int pageIndex = 0;

		private bool traceCursor;

		private TbT binaryStream;

		private int cachedRowIndex;

		private int cachedColumnIndex;

		/// <summary>
		/// Valid only for cachedRowIndex. Each entry is a byte[], DBNull for a null result, or null
		/// when the cell has not been read yet.
		/// </summary>
		private object[] cachedValues;

		protected internal ParameterList<EvdeFen.Sql.INextPageWatcher> nextPageWatchers = new ParameterList<EvdeFen.Sql.INextPageWatcher>();

		/// <summary>
		/// A SourceIndex of 0 or more is a position in the row's list. -1 means the value is read
		/// by ResolvedKey.
		/// </summary>
		internal sealed class ColumnBinding
		{
			public int SourceIndex;

			public AttrMapping ResolvedKey;
		}

		/// <summary>
		/// Keeps a page's bindings with its rows, so a restored page is read with the layout it was
		/// built for. count is taken at construction, so GetCount stays valid after ReleaseRows
		/// drops the rows.
		/// </summary>
		internal sealed class CachedPage : Sp
		{
			public CachedPage(QueryResultSet.ColumnBinding[] bindings, ParameterList<ResultRow> rows)
			{
				this.Bindings = bindings;
				this.Rows = rows;
				this.count = rows.Count();
			}

			public override void ReleaseRows()
			{
				this.Rows = null;
			}

			public override int GetCount()
			{
				return this.count;
			}

			public QueryResultSet.ColumnBinding[] Bindings;

			public ParameterList<ResultRow> Rows;

			private int count;
		}
	}
}
