/*
 * Helpers for statements that read rows through a CacheDataAccess: opening a reader, wrapping
 * results, and building a CachedResultSet from a reader's schema. On failure each helper releases
 * the connection before rethrowing through SqlErrors.AsException.
 */
using System;

namespace OAuthClient
{
	internal abstract class ReaderStatementBase : DataStatementBase
	{
		protected internal System.Data.IDataReader OpenReader(CacheDataAccess ADONETCommand, string sql, int number)
		{
			try
			{
				ADONETCommand.OpenConnection();
				
				// KeyInfo is always added so the reader's schema table carries the key columns
				// that CacheSchemaReader reads as IsKey.
				System.Data.IDataReader IDataReader = ADONETCommand.ExecuteReader(sql, ConnectionHelpers.ToCommandBehavior(number) | System.Data.CommandBehavior.KeyInfo, this.parameters);

				return IDataReader;
			}
			catch (System.Exception x)
			{
				ADONETCommand.ReleaseConnection();
				
				throw SqlErrors.AsException(x);
			}
		}

		protected internal System.Data.IDataReader OpenSchemaReader(CacheDataAccess ADONETCommand, string sql, int number)
		{
			try
			{
				ADONETCommand.OpenConnection();
				
				System.Data.IDataReader IDataReader = ADONETCommand.ExecuteReaderBatch(sql, ConnectionHelpers.ToCommandBehavior(number) | System.Data.CommandBehavior.KeyInfo, this.parameters);
				
				return IDataReader;
			}
			catch (System.Exception x)
			{
				ADONETCommand.ReleaseConnection();
				
				throw SqlErrors.AsException(x);
			}
		}

		protected internal override EvdeFen.Sql.IResultSet WrapResult(EvdeFen.Sql.IResultSet ResultSet)
		{
			ResultSet = base.WrapResult(ResultSet);
			
			// Each wrapped result becomes the connection's monitor, together with a freshly
			// resolved table and the current parser.
			ResultContext resultContext = new ResultContext(this.context, this.ResolveTable(), this.parser);
			
			resultContext.SetResultSet(ResultSet);
			
			this.context.SetConnectionMonitor(resultContext);
			
			EvdeFen.Sql.IResultSet result = ResultSet;

			return result;
		}

		protected internal CachedResultSet CreateResult(CacheDataAccess ADONETCommand, string sql, System.Data.IDataReader DataReader)
		{
			CachedResultSet result;
			try
			{
				// The schema reader's column list is passed to ColumnAliasVisitor.C. The resulting
				// select statement accepts the reader before the reader and statement are wrapped
				// in the result set.
				CacheSchemaReader cdFtSchemaReader = new CacheSchemaReader(this.context, ADONETCommand, DataReader, sql);
				
				EvdeFen.Sql.SqlParser cdSqlSqlParser = ColumnAliasVisitor.C(cdFtSchemaReader.GetColumns());
				
				EvdeFen.Sql.SqlStatement sqlStatement = cdSqlSqlParser.GetSelect();
				
				sqlStatement.Accept(cdFtSchemaReader);
				
				result = new CachedResultSet(ADONETCommand, DataReader, sqlStatement, this.context);
			}
			catch (System.Exception x)
			{
				ADONETCommand.ReleaseConnection();
				
				throw SqlErrors.AsException(x);
			}
			return result;
		}
	}
}
