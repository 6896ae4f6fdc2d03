/*
 * Reads a cached query's rows forward only from an IDataReader and converts each value to the
 * requested type. Next advances the reader and counts rows. ReadValue maps stored values,
 * including boolean markers and declared column types, and ConvertValue formats or parses them
 * with the session's converters. Close releases the data access connection before the base clears
 * the statement.
 */
using System;
using System.Data;
namespace OAuthClient
{
	internal class CachedResultSet : CachedResultSetBase
	{
		private CacheDataAccess dataAccess;
		
		private System.Data.IDataReader reader;
		
		private int rowIndex;
		
		private bool convertBooleans = true;
		
		public CachedResultSet(CacheDataAccess dataAccess, System.Data.IDataReader reader, EvdeFen.Sql.SqlStatement statement, BaseDataConnection session) : base(statement, session, (DataStatementBase) null)
		{
			this.dataAccess = dataAccess;
			this.reader = reader;
			// -1 before the first row; the first successful Next makes it 0.
			rowIndex = -1;
		}
		
		private CachedResultSet()
		{
		}
		
		public void SetConvertBooleans(bool value)
		{
			convertBooleans = value;
		}
		
		public override void AddNextPageWatcher(EvdeFen.Sql.INextPageWatcher watcher)
		{
		}
		
		public override bool Previous()
		{
			CacheErrors.Q("CacheResultSet", "Moving previous is not supported by current cursor.", new object[0]);
			return false;
		}
		
		public override bool Next()
		{
			try
			{
				bool hasRow = this.reader.Read();
				if (hasRow)
				{
					rowIndex++;
				}
				return hasRow;
			}
			catch (System.Exception ex)
			{
				throw new CacheException("CacheResultSet", ExceptionMessage.GetMessage(ex));
			}
		}
		
		public override bool Absolute(int position)
		{
			throw new CacheException("CacheResultSet", CacheErrors.Format("Moving absolute is not supported by current cursor.", new object[0]));
		}
		
		public override int GetRowIndex()
		{
			try
			{
				return rowIndex;
			}
			catch (System.Exception ex)
			{
				throw new CacheException("CacheResultSet", ExceptionMessage.GetMessage(ex));
			}
		}
		
		public override object GetRawValue(int index)
		{
			// -99 makes ConvertValue return ReadValue's result without formatting, apart from
			// wrapping DateTime values.
			return ConvertValue(index, -99, 0);
		}
		
		protected internal override object ConvertValue(int index, int dataType, int scale)
		{
			object value = this.ReadValue(index, dataType);
			if (value is System.DateTime)
			{
				value = new KeyGenerator((System.DateTime) value);
			}
			try
			{
				// 16 formats through the session's write-date converter; any other type goes
				// through text and is parsed back with the requested scale.
				if (dataType == 16)
				{
					return primaryConverter.Format(value);
				}
				if (dataType == -99)
				{
					return value;
				}
				string text = ValueFormatter.n.Format(value);
				return ValueFormatter.n.Parse(text, dataType, scale);
			}
			catch (System.Exception ex)
			{
				// For a data type listed in ignoretypeerrors, or for any type when that list
				// contains *, the failure is logged and the value becomes null.
				if (IsIgnoredErrorCode(dataType))
				{
					if (session != null)
					{
						session.LogMessage(ExceptionMessage.GetMessage(ex), 0);
					}
					return null;
				}
				throw;
			}
		}
		
		public override CachedResultSetBase Clone()
		{
			CachedResultSet copy = new CachedResultSet();
			CopyTo(copy);
			return copy;
		}
		
		public override void Close()
		{
			try
			{
				dataAccess.ReleaseConnection();
			}
			catch (System.Exception ex)
			{
				throw new CacheException("CacheResultSet", ExceptionMessage.GetMessage(ex));
			}
			base.Close();
		}
		
		protected internal override void CopyTo(CachedResultSetBase target)
		{
			CachedResultSet copy = (CachedResultSet) target;
			copy.dataAccess = dataAccess;
			// The copy shares the same reader, so Next on either advances both.
			copy.reader = this.reader;
			copy.rowIndex = rowIndex;
			copy.convertBooleans = convertBooleans;
			base.CopyTo(copy);
		}
		
		private object ReadValue(int index, int dataType)
		{
			try
			{
				object value = this.reader.GetValue(index);
				// The markers __0_false__ and __1_true__ become booleans even when conversion is
				// off.
				if (value == (object) System.DBNull.Value)
				{
					return null;
				}
				string text = value is string ? (string) value : null;
				if (text != null && text == "__0_false__")
				{
					return false;
				}
				if (text != null && text == "__1_true__")
				{
					return true;
				}
				if (!convertBooleans)
				{
					return value;
				}
				if (value != null)
				{
					// The declared type comes from the column metadata at the same index, so index
					// must be below the column count.
					string typeName = columns[index].GetDataTypeName();
					System.Type type = ConnectionHelpers.ParseType(typeName);
					if (typeof(bool) == type)
					{
						if (text != null)
						{
							// E.g. text "1" or "true" gives true and "0" gives false; non-string
							// values go through Convert.ToBoolean.
							value = text == "true" || text == "1" || text == "__1_true__";
						}
						else
						{
							value = System.Convert.ToBoolean(value);
						}
					}
					else
					{
						if (value is System.IConvertible)
						{
							value = System.Convert.ChangeType(value, type);
						}
						return value;
					}
				}
				return value;
			}
			catch (System.Exception ex)
			{
				throw new CacheException("CacheResultSet", ExceptionMessage.GetMessage(ex));
			}
		}
	}
}
