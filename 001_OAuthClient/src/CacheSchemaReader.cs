/*
 * Turns the schema table of an open IDataReader into a ColumnInfoList describing the result's
 * columns. The constructor reads all schema rows at once and wraps any failure in a
 * CacheException. GetColumns hands back the list. Visit does nothing, so a statement can accept
 * this reader without being changed.
 */
using System;

namespace OAuthClient
{
	internal sealed class CacheSchemaReader : ColumnMetadataVisitor
	{
		public CacheSchemaReader(BaseDataConnection connection, CacheDataAccess dataAccess, System.Data.IDataReader IDataReader, string text) : base(connection, text, null, null)
		{
			this.reader = IDataReader;
			this.dataAccess = dataAccess;
			ParameterList<EvdeFen.Sql.ColumnInfo> structures;
			try
			{
				structures = this.ReadColumnInfos(IDataReader);
			}
			catch (System.Exception ex)
			{
				throw new CacheException("CacheSchemaMgr", ExceptionMessage.GetMessage(ex));
			}
			this.columnCollection = new ColumnInfoList(structures.y(typeof(EvdeFen.Sql.ColumnInfo)));
		}

		public override void Visit(EvdeFen.Sql.SqlStatement sqlStatement)
		{
		}

		/// <summary>
		/// Null and DBNull both give the default; any other value goes through Convert, which
		/// throws if it cannot convert the value.
		/// </summary>
		private int ToInt32OrDefault(object value, int defaultValue)
		{
			int result = (value != null && value != System.DBNull.Value) ? System.Convert.ToInt32(value) : defaultValue;
			
			return result;
		}

		private bool ToBooleanOrDefault(object value, bool defaultValue)
		{
			bool result = (value != null && value != System.DBNull.Value) ? System.Convert.ToBoolean(value) : defaultValue;
			
			return result;
		}

		/// <summary>
		/// Each schema row becomes one ColumnInfo. Optional schema columns are looked up by name
		/// first, so providers that omit them still work. A missing IsKey means the column is not a
		/// key, nullability then defaults to the opposite of the key flag, and a missing Ordinal
		/// falls back to the row index.
		/// </summary>
		private ParameterList<EvdeFen.Sql.ColumnInfo> ReadColumnInfos(System.Data.IDataReader IDataReader)
		{
			System.Data.DataTable schemaTable = IDataReader.GetSchemaTable();
			
			ParameterList<EvdeFen.Sql.ColumnInfo> columns = new ParameterList<EvdeFen.Sql.ColumnInfo>();
			
			for (int i = 0; i < schemaTable.Rows.Count; i++)
			{
				int ordinal = i;
				System.Data.DataRow dataRow = schemaTable.Rows[ordinal];
				System.Type type = (System.Type)dataRow["DataType"];
				bool key = schemaTable.Columns.IndexOf("IsKey") > -1 ? this.ToBooleanOrDefault(dataRow["IsKey"], false) : false;
				bool nullable = schemaTable.Columns.IndexOf("AllowDBNull") > -1 ? this.ToBooleanOrDefault(dataRow["AllowDBNull"], !key) : !key;
				bool readOnly = schemaTable.Columns.IndexOf("IsReadOnly") > -1 ? this.ToBooleanOrDefault(dataRow["IsReadOnly"], false) : false;
				bool autoIncrement = schemaTable.Columns.IndexOf("IsAutoIncrement") > -1 ? this.ToBooleanOrDefault(dataRow["IsAutoIncrement"], false) : false;
				int precision = schemaTable.Columns.IndexOf("NumericPrecision") > -1 ? this.ToInt32OrDefault(dataRow["NumericPrecision"], 0) : 0;
				int scale = schemaTable.Columns.IndexOf("NumericScale") > -1 ? this.ToInt32OrDefault(dataRow["NumericScale"], 0) : 0;
				int length = schemaTable.Columns.IndexOf("ColumnSize") > -1 ? this.ToInt32OrDefault(dataRow["ColumnSize"], 0) : 0;
				int position = schemaTable.Columns.IndexOf("Ordinal") > -1 ? this.ToInt32OrDefault(dataRow["Ordinal"], ordinal) : ordinal;
				int num = (int)ConnectionHelpers.ToDbType(type);
				string text = ConnectionHelpers.ToTypeName((System.Data.DbType)num);
				string catalog;
				// DataRow's indexer throws for a column the schema table lacks, so a missing
				// BaseCatalogName gives an empty catalog.
				try
				{
					catalog = (dataRow["BaseCatalogName"] as string);
				}
				catch
				{
					catalog = "";
				}
				string schema = dataRow["BaseSchemaName"] as string;
				string text2 = null;
				// TableName is read first; BaseTableName is tried only while the name is still
				// null. A failing lookup is skipped, which can leave the table name null.
				try
				{
					text2 = ((text2 == null) ? (dataRow["TableName"] as string) : text2);
				}
				catch
				{
				}
				try
				{
					text2 = ((text2 == null) ? (dataRow["BaseTableName"] as string) : text2);
				}
				catch
				{
				}
				string text3 = dataRow["ColumnName"] as string;
				// When the reader is a ProviderConnection, its own type name overrides the mapped
				// name for five numeric types. num is set to the matching System.Data.DbType
				// value: 2 Byte, 11 Int32, 12 Int64, 8 Double, 7 Decimal.
				if (IDataReader is ProviderConnection)
				{
					ProviderConnection providerConnection = (ProviderConnection)IDataReader;
					string dataTypeName = providerConnection.GetDataTypeName(ordinal);
					if (StringHelper.EqualsIgnoreCase("tinyint", dataTypeName))
					{
						text = dataTypeName;
						num = 2;
					}
					else
					{
						if (StringHelper.EqualsIgnoreCase("integer", dataTypeName))
						{
							text = dataTypeName;
							num = 11;
						}
						else
						{
							if (StringHelper.EqualsIgnoreCase("bigint", dataTypeName))
							{
								text = dataTypeName;
								num = 12;
							}
							else
							{
								if (StringHelper.EqualsIgnoreCase("double", dataTypeName))
								{
									text = dataTypeName;
									num = 8;
								}
								else
								{
									if (StringHelper.EqualsIgnoreCase("decimal", dataTypeName))
									{
										text = dataTypeName;
										num = 7;
									}
								}
							}
						}
					}
				}
				// The qualified name has the form [table][column], for example [orders][id]; the
				// table name and the column name are each passed twice.
				columns.Add(new EvdeFen.Sql.ColumnInfo(position, StringHelper.sQ("[{0}][{1}]", new string[]
				{
					text2,
					text3
				}), catalog, schema, text2, text2, text3, text3, num, length, precision, scale, text, false, false, false, nullable, readOnly, key, autoIncrement, (string)null, (string)null, (ProviderParameter)null));
			}
			
			return columns;
		}

		public ColumnInfoList GetColumns()
		{
			ColumnInfoList result = this.columnCollection;
			
			return result;
		}

		private System.Data.IDataReader reader;

		private CacheDataAccess dataAccess;
	}
}
