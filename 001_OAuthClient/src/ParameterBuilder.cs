/*
 * Turns a parsed SQL statement and its query parameters into a ParameterCollection of
 * name-to-string values. BuildParameters is the entry point. It resets per-call state, loads table
 * schemas into schemaCache and picks an action from the statement type. It then hands off to
 * buildStmtParams, which feeds statement columns and WHERE criteria into addParam; stored
 * procedure calls go to getOriginalParams instead. addParam formats each value using the
 * connection's read and write formatters and the cached column type, and addParamString does the
 * final keying, normalization, mapped-name numbering and merging of repeated columns. The
 * sqlParser, cParams, mappedCount and schemaCache fields are shared across a call, so builds on
 * one instance must not overlap.
 */
using System;
using EvdeFen.Sql;
using System.Collections.Generic;

namespace OAuthClient
{
	class ParameterBuilder
	{

		#region Private Member Variables

		/// <summary>
		/// Command type value that marks a stored procedure call; BuildParameters compares the
		/// caller's commandType against it.
		/// </summary>
		private const int StoredProcedureCommandType = 4;

		/// <summary>
		/// Action codes chosen in BuildParameters from the statement type; ActionNone skips the
		/// column loop, so only criteria produce parameters.
		/// </summary>
		private const int ActionNone = 0;
		private const int ActionInsert = 1;
		private const int ActionUpdate = 2;
		private const int ActionDelete = 3;
		private const int ActionGetDeleted = 4;

		/// <summary>
		/// Column data type codes; the five numeric ones trigger reparsing of string values, and
		/// TypeString is the fallback when no schema is known.
		/// </summary>
		private const int TypeFloat = 5;
		private const int TypeDouble = 6;
		private const int TypeInteger = 7;
		private const int TypeLong = 8;
		private const int TypeDecimal = 15;
		private const int TypeString = 16;

		/// <summary>
		/// Stored procedure parameter directions that getOriginalParams counts as input.
		/// </summary>
		private const int DirectionIn = 1;
		private const int DirectionInOut = 2;

		private BaseDataConnection Connection;
		private SqlParser sqlParser;
		/// <summary>
		/// Suffix for the next mappedname key; restarts at 1 on each BuildParameters call, so
		/// numbering begins fresh per build.
		/// </summary>
		private int mappedCount = 1;
		/// <summary>
		/// Result being filled during a build; replaced by a new collection at the start of each
		/// BuildParameters call.
		/// </summary>
		private ParameterCollection cParams = new ParameterCollection();
		/// <summary>
		/// Column metadata keyed by table name, read by addParam to pick a column's type.
		/// </summary>
		private CacheDictionary<string, ColumnInfoList> schemaCache = new CacheDictionary<string, ColumnInfoList>();

		#endregion

		#region Constructors and Destructors

		public ParameterBuilder(BaseDataConnection connection)
		{
			this.Connection = connection;
		}
		#endregion

		#region Internal Methods

		/// <summary>
		/// Produces the parameter collection for one statement. The schema is fetched before the
		/// UNPARSED check, and state is reset before anything is added. UPSERT is treated like
		/// INSERT. A statement type with no matching action keeps ActionNone, so only its criteria
		/// yield parameters.
		/// </summary>
		public ParameterCollection BuildParameters(EvdeFen.Sql.SqlParser sqlParser, int commandType, EvdeFen.Sql.QueryParameterCollection parameters)
		{
			this.sqlParser = sqlParser;

			// Without this reset, keys and mapped numbering from a previous build would carry into
			// this one.
			mappedCount = 1;
			cParams = new ParameterCollection();
			var action = ActionNone;

			// Either the caller's command type or the parser can mark the call as a stored
			// procedure; both must say no for the statement path to run.
			if (commandType != StoredProcedureCommandType && !this.sqlParser.IsStoredProcedure())
			{
				if (this.sqlParser.GetStatement() != null)
				{
					try
					{
						// If this throws, schemaCache is left as it was, and addParam falls back
						// to string typing for any column it cannot find.
						schemaCache = this.Connection.CollectColumnsByTable(this.sqlParser.GetStatement());
					}
					catch (Exception)
					{
						// Some queries like EXEC MyStoredProcedure will not correctly parse as a statement, but should not fail getting the schema until these are handled.
					}
				}

				if (sqlParser.GetStatementType() == StatementType.UNPARSED)
				{
					// Reached only on the statement path; the stored procedure branch never makes
					// this check.
					throw ErrorFactory2.Create("ConnectionException", "Invalid statement for the command type specified.", new object[0]);
				}

				if (sqlParser.GetStatementType() == StatementType.UPDATE)
				{
					action = ActionUpdate;
				}
				else if (sqlParser.GetStatementType() == StatementType.INSERT || sqlParser.GetStatementType() == StatementType.UPSERT)
				{
					action = ActionInsert;
				}
				else if (sqlParser.GetStatementType() == StatementType.DELETE)
				{
					action = ActionDelete;
				}
				else if (sqlParser.GetStatementType() == StatementType.GETDELETED)
				{
					action = ActionGetDeleted;
				}

				if (this.sqlParser.GetStatement() != null)
				{
					// A null statement with a parsed type yields an empty collection rather than
					// an error.
					buildStmtParams(cParams, this.sqlParser.GetStatement(), parameters, action);
				}
			}
			else
			{
				// for stored procedures, leave as is
				cParams = getOriginalParams(parameters);
			}

			return cParams;
		}

		#endregion

		#region Private Methods

		/// <summary>
		/// Fills cParams first from the statement's column list and then from its criteria. A
		/// statement with a nested SELECT produces no parameters at all, not even from its
		/// criteria.
		/// </summary>
		private void buildStmtParams(ParameterCollection cParams, EvdeFen.Sql.SqlStatement stmt, EvdeFen.Sql.QueryParameterCollection parameters, int action)
		{

			bool isInsertSelect = (stmt is EvdeFen.Sql.SqlInsertStatement && ((EvdeFen.Sql.SqlInsertStatement)stmt).GetSelect() != null);
			bool isUpdateSelect = (stmt is EvdeFen.Sql.SqlUpdateStatement && ((EvdeFen.Sql.SqlUpdateStatement)stmt).GetSelect() != null);
			bool isDeleteSelect = (stmt is EvdeFen.Sql.SqlDeleteStatement && ((EvdeFen.Sql.SqlDeleteStatement)stmt).GetSelect() != null);

			if (isInsertSelect || isUpdateSelect || isDeleteSelect)
			{
				// skip because it is a "insert..select" statement
			}
			else
			{
				// Column values are added with isAdd true, so a column listed twice collects both
				// values into a list in addParamString.
				if (stmt.GetColumns() != null && action != ActionNone)
				{
					ColumnInfoList metaData = null;

					foreach (EvdeFen.Sql.SqlColumn column in stmt.GetColumns())
					{
						if (action == ActionUpdate)
						{
							// Metadata for the target table is fetched once, on the first column,
							// and reused for the rest of the loop.
							if (metaData == null)
							{
								EvdeFen.Sql.SqlTable table = stmt.GetTable();
								metaData = this.Connection.QueryColumns(table.GetCatalog(), table.GetSchema(), table.GetName(), false, false);
							}

							// verify that column to update is not a read-only column
							if (!OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.FlexibleSchema, false))
							{
								// Runs only when FlexibleSchema is off; a throw here aborts the
								// whole build, so no collection is returned.
								checkColumnForUpdate(this.Connection, column, metaData);
							}
						}

						// Only general columns become parameters; for UPDATE, other column kinds
						// are still checked above.
						if (column is EvdeFen.Sql.SqlGeneralColumn)
						{
							addParam(cParams, (EvdeFen.Sql.SqlGeneralColumn)column, null, parameters, true);
						}
					}
				}

				if (stmt.GetCriteria() != null)
				{
					// Criteria are added after the columns with isAdd false, so they never build
					// multi-value lists.
					addCriteriaParams(cParams, stmt.GetCriteria(), parameters);
				}
			}
		}

		private void addCriteriaParams(ParameterCollection cParams, EvdeFen.Sql.SqlExpression condition, EvdeFen.Sql.QueryParameterCollection parameters)
		{
			if (condition is EvdeFen.Sql.SqlConditionNot)
			{
				addCriteriaParams(cParams, ((EvdeFen.Sql.SqlConditionNot)condition).GetCondition(), parameters);
			}

			else if (condition is EvdeFen.Sql.SqlCriteria)
			{
				if (((EvdeFen.Sql.SqlCriteria)condition).GetLeft() is EvdeFen.Sql.SqlGeneralColumn)
				{
					addParam(cParams, (EvdeFen.Sql.SqlGeneralColumn)((EvdeFen.Sql.SqlCriteria)condition).GetLeft(), ((EvdeFen.Sql.SqlCriteria)condition).GetRight(), parameters, false);
				}
			}

			else if (condition is EvdeFen.Sql.SqlCondition)
			{
				addCriteriaParams(cParams, ((EvdeFen.Sql.SqlCondition)condition).GetLeft(), parameters);
				addCriteriaParams(cParams, ((EvdeFen.Sql.SqlCondition)condition).GetRight(), parameters);
			}

		}

		/// <summary>
		/// Derives one parameter from a column and its value expression, then stores it through
		/// addParamString. The key is the column name, or its internal name when UseInternalName is
		/// on. The value's formatting depends on the cached column type and on which of three
		/// expression shapes the value has; any other shape adds nothing.
		/// </summary>
		private void addParam(ParameterCollection cParams, EvdeFen.Sql.SqlGeneralColumn column, EvdeFen.Sql.SqlExpression rightExpr, EvdeFen.Sql.QueryParameterCollection parameters, bool isAdd)
		{

			string objName = this.sqlParser.GetStatement().GetTableName().ToLower();
			string fieldName = column.GetColumnName();
			// Insert and update columns carry their own value; criteria pass the right side of the
			// comparison instead.
			if (rightExpr == null)
			{
				rightExpr = column.GetValueExpr();
			}

			string paramName = fieldName;

			// The lookup uses the name with any '#' suffix stripped, and falls back to the plain
			// field name when no internal name comes back.
			if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.UseInternalName))
			{
				ColumnInfoList metaData = this.Connection.QueryColumns(null, null, objName, false, true);
				string normalizedColumn = normalizeColumn(fieldName);

				if (metaData.ContainsName(normalizedColumn))
				{
					paramName = metaData.GetExtraInfoByName(normalizedColumn, "internalcolumnname");
				}

				if (paramName == null || paramName.Length == 0)
				{
					// this should never happen, but just in case
					paramName = fieldName;
				}
			}

			// converter (read settings) formats every output value; currentTypeConverter (write
			// settings) only parses incoming string values for numeric columns.
			ValueFormatter converter = this.Connection.GetReadDateSettings();
			ValueFormatter currentTypeConverter = this.Connection.GetWriteDateSettings();
			// A column qualified with a table uses that table's cached schema; otherwise the
			// statement's lowercased table name is the key.
			ColumnInfoList metaData2 = null;
			if (column.GetTable() != null)
			{
				metaData2 = this.schemaCache.Get(column.GetTable().GetValidName());
			}
			else
			{
				metaData2 = this.schemaCache.Get(objName);
			}

			// if we don't have any schema data, fallback to parameter string type
			EvdeFen.Sql.ColumnInfo columnSpec = new EvdeFen.Sql.ColumnInfo(column.GetColumnName(), TypeString, 2000);
			// Without cached schema for the column, the default spec types it as a string of size
			// 2000, so no numeric reparsing happens.
			if (metaData2 != null && metaData2.ContainsName(column.GetColumnName()))
			{
				columnSpec = metaData2.GetColumnByName(column.GetColumnName());
			}

			if (ExpressionInspector.IsParameterExpression(rightExpr))
			{

				// A missing or null value adds nothing, and neither does a column whose field name
				// is already a key in cParams.
				QueryParameter param = getQueryParameter(parameters, ((EvdeFen.Sql.SqlValueExpression)rightExpr).GetParameterName());

				// only add parameters that are not NULL
				if (param != null && param.GetOriginalValue() != null && !cParams.ContainsKey(fieldName))
				{
					object originalValue = param.GetOriginalValue();
					string value;

					if (originalValue is string)
					{
						// String values must be in def format because we are going to interpret it with columnSpec
						if ((TypeInteger == columnSpec.GetDataType()) ||
							(TypeLong == columnSpec.GetDataType()) ||
							(TypeDecimal == columnSpec.GetDataType()) ||
							(TypeDouble == columnSpec.GetDataType()) ||
							(TypeFloat == columnSpec.GetDataType()))
						{
							// A numeric string is read in the write format and re-emitted in the
							// read format; any exception from Parse is not caught in this method.
							Object converted = currentTypeConverter.Parse((String)originalValue, columnSpec.GetDataType(), columnSpec.GetScale());
							value = converter.Format(converted);
						}
						else
						{
							value = (String)originalValue;
						}
					}
					else
					{
						// Non-string values are formatted directly with the read settings.
						value = converter.Format(param.GetOriginalValue());
					}

					addParamString(cParams, paramName, value, isAdd);
				}
			}

			else if (rightExpr is EvdeFen.Sql.SqlExpressionList) // case of x IN (<value 1>, <value2>)
			{
				// For an IN list, each element is rendered and the elements are joined with
				// commas, then wrapped in parentheses as one value. For example, x IN ('a', 'b')
				// becomes "('a','b')".
				SqlTextBuilder combinedValue = new SqlTextBuilder();

				EvdeFen.Sql.SqlExpression[] valueArray = ((EvdeFen.Sql.SqlExpressionList)rightExpr).GetExprList();

				for (int i = 0; i < valueArray.Length; i++)
				{
					EvdeFen.Sql.SqlExpression value = valueArray[i];
					if (combinedValue.Length() > 0)
					{
						combinedValue.Append(",");
					}

					EvdeFen.Sql.SqlValueType valueType = EvdeFen.Sql.SqlValueType.UNKNOWN;
					string expressionString = "";

					if (ExpressionInspector.IsParameterExpression(value))
					{
						// Mapping
						QueryParameter param = getQueryParameter(parameters, ((EvdeFen.Sql.SqlValueExpression)value).GetParameterName());
						if (param != null && param.GetOriginalValue() != null && !cParams.ContainsKey(fieldName))
						{
							// A bound element takes its value type from the column type, so the
							// column decides whether the element is quoted.
							valueType = ConnectionHelpers.ToSqlValueType(columnSpec.GetDataType());
							object originalValue = param.GetOriginalValue();
							if (originalValue is string)
							{
								// String values must be in def format because we are going to interpret it with columnSpec
								if ((TypeInteger == columnSpec.GetDataType()) ||
									(TypeLong == columnSpec.GetDataType()) ||
									(TypeDecimal == columnSpec.GetDataType()) ||
									(TypeDouble == columnSpec.GetDataType()) ||
									(TypeFloat == columnSpec.GetDataType()))
								{
									Object converted = currentTypeConverter.Parse((String)originalValue, columnSpec.GetDataType(), columnSpec.GetScale());
									expressionString = converter.Format(converted);
								}
								else
								{
									expressionString = (String)originalValue;
								}
							}
							else
							{
								expressionString = converter.Format(originalValue);
							}
						}
					}
					else
					{
						// Literal elements keep their own value type; NUMBER literals are reparsed
						// with the default formatter against the column type and then written with
						// the read settings.
						EvdeFen.Sql.SqlValue expressionValue = value.Evaluate();
						valueType = expressionValue.GetValueType();
						string objValue = expressionValue.GetValueAsString("");
						if (EvdeFen.Sql.SqlValueType.NUMBER == valueType)
						{
							Object converted = ValueFormatter.Default.Parse(objValue, columnSpec.GetDataType(), columnSpec.GetScale());
							expressionString = converter.Format(converted);
						}
						else
						{
							expressionString = objValue;
						}
					}

					// Only STRING and DATETIME elements are quoted; numbers and other types are
					// written bare.
					if (valueType == EvdeFen.Sql.SqlValueType.STRING || valueType == EvdeFen.Sql.SqlValueType.DATETIME)
					{
						combinedValue.Append("'").Append(expressionString).Append("'");
					}
					else
					{
						combinedValue.Append(expressionString);
					}
				}

				// Unlike the single-parameter case, no ContainsKey check guards this call as a
				// whole.
				addParamString(cParams, paramName, "(" + combinedValue.ToString() + ")", isAdd);
			}

			else if (rightExpr is EvdeFen.Sql.SqlValueExpression)
			{

				// For a literal value, a NULL literal adds no parameter. Numeric column types are
				// reparsed with the default formatter and written with the read settings; other
				// types use the literal's own text.
				EvdeFen.Sql.SqlValue value = rightExpr == null ? null : rightExpr.Evaluate();
				if (value != null && value.GetValueType() != EvdeFen.Sql.SqlValueType.NULL)
				{
					String str;
					if ((TypeInteger == columnSpec.GetDataType()) ||
						(TypeLong == columnSpec.GetDataType()) ||
						(TypeDecimal == columnSpec.GetDataType()) ||
						(TypeDouble == columnSpec.GetDataType()) ||
						(TypeFloat == columnSpec.GetDataType()))
					{
						Object converted = ValueFormatter.Default.Parse(value.GetValueAsString((String)null), columnSpec.GetDataType(), columnSpec.GetScale());
						str = converter.Format(converted);
					}
					else
					{
						str = value.GetValueAsString((String)null);
					}
					addParamString(cParams, paramName, str, isAdd);
				}
			}
		}

		/// <summary>
		/// Checks an UPDATE column in order. It must exist in the table metadata, and unless the
		/// connection property allowreadonlycolumnsinupdate is true, it must not be read-only.
		/// Either failure throws.
		/// </summary>
		private static void checkColumnForUpdate(BaseDataConnection connection, EvdeFen.Sql.SqlColumn column, ColumnInfoList metaData)
		{
			if (!metaData.ContainsName(column.GetColumnName()))
			{
				throw ErrorFactory2.Create("ColumnDoesNotExistException", "The column [{0}] does not exist", new object[] { column.GetColumnName() });
			}

			if (!connection.GetBoolConnectionProperty("allowreadonlycolumnsinupdate", false))
			{
				if (metaData.IsReadonlyByName(column.GetColumnName()))
				{
					throw ErrorFactory2.Create("ReadOnlyException", "Column [{0}] could not be updated. This column is read-only.", new object[] { column.GetColumnName() });
				}
			}
		}

		/// <summary>
		/// Callers treat a null result as no value for that name.
		/// </summary>
		private static EvdeFen.Sql.QueryParameter getQueryParameter(EvdeFen.Sql.QueryParameterCollection parameters, string paramName)
		{
			EvdeFen.Sql.QueryParameter param = ConnectionHelpers.FindParameterByName(parameters, paramName);
			return param;
		}

		/// <summary>
		/// Keeps the text before the first '#', so "Name#2" becomes "Name". When '#' is the first
		/// character, '#' is replaced by '_' instead, so "#id" becomes "_id" rather than an empty
		/// name.
		/// </summary>
		private static string normalizeColumn(string fieldName)
		{
			// let's trim out the # and see if we have a table.
			string normalizedName;
			if (fieldName.Contains("#"))
			{
				normalizedName = TextHelper.Substring(fieldName, 0, fieldName.IndexOf('#'));
				if (StringHelper.IsNullOrEmpty(normalizedName))
				{
					normalizedName = StringHelper.Replace(fieldName, "#", "_");
				}
			}
			else
			{
				normalizedName = fieldName;
			}

			return normalizedName;
		}

		/// <summary>
		/// The API will return the parameters originally passed without any transformation. 
		/// </summary>
		private ParameterCollection getOriginalParams(EvdeFen.Sql.QueryParameterCollection parameters)
		{
			// Query parameters are matched to procedure parameters by position: the i-th query
			// parameter takes the type and scale of the i-th IN or INOUT parameter. Any beyond
			// that count default to string with scale 255.
			ParameterCollection names = new ParameterCollection();
			ValueFormatter converter = this.Connection.GetReadDateSettings();
			ValueFormatter currentTypeConverter = this.Connection.GetWriteDateSettings();
			// For an SP statement type, the procedure name comes from the original command text;
			// otherwise the parsed statement's table names it.
			EvdeFen.Sql.SqlTable table = this.sqlParser.GetStatementType() == StatementType.SP ? new EvdeFen.Sql.SqlTable(this.sqlParser.GetOriginal()) : this.sqlParser.GetStatement().GetTable();
			EvdeFen.Sql.SpParameterInfo[] storedProcParams = new EvdeFen.Sql.SpParameterInfo[0];

			// Only consider parameters that can be input parameters for stored procedures when trying to cast their types. Some clients can
			// send extra parameters that shouldn't be cast. Splitting them out is necessary here.
			List<EvdeFen.Sql.SpParameterInfo> tmpInputParams = new List<EvdeFen.Sql.SpParameterInfo>();

			try
			{
				// If fetching the procedure parameters fails, tmpInputParams stays empty and every
				// parameter is treated as a string.
				storedProcParams = this.Connection.GetProcedureParameters(table.GetCatalog(), table.GetSchema(), table.GetName());
				foreach (EvdeFen.Sql.SpParameterInfo p in storedProcParams)
				{
					if (DirectionIn == p.GetParamType() || DirectionInOut == p.GetParamType())
					{
						tmpInputParams.Add(p);
					}
				}
			}
			catch (Exception)
			{
				// avoid throwing metadata exception, but fail silently
			}

			for (int index = 0; parameters != null && index < parameters.Size(); index++)
			{
				QueryParameter param = parameters.Get(index);

				int dataType = TypeString;
				int scale = 255;
				if (index < tmpInputParams.Count)
				{
					dataType = tmpInputParams[index].GetDataType();
					scale = tmpInputParams[index].GetScale();
				}

				// Parameters with no name or a null value are left out of the result.
				if (param.GetName() == null || param.GetOriginalValue() == null)
				{
					// don't add to collection
				}
				else
				{
					object value = param.GetOriginalValue();
					string str = value.ToString();
					if (value is string)
					{
						// Numeric strings are reformatted as in the statement path.
						if ((TypeInteger == dataType) ||
							(TypeLong == dataType) ||
							(TypeDecimal == dataType) ||
							(TypeDouble == dataType) ||
							(TypeFloat == dataType))
						{
							// Unlike addParam, a parse failure here is caught and the raw string
							// is kept.
							try
							{
								Object converted = currentTypeConverter.Parse((String)value, dataType, scale);
								str = converter.Format(converted);
							}
							catch (Exception)
							{
								// continue with the string value
							}
						}
						else
						{
							str = (String)value;
						}
					}
					else
					{
						str = converter.Format(param.GetOriginalValue());
					}
					// The caller's parameter name is used as the key, without normalization or
					// mapping.
					names.Set(param.GetName(), str);
				}
			}

			return names;
		}

		/// <summary>
		/// Final keying step for the statement path. Take UseMappedInput and FlexibleSchema both
		/// off: "Name#1" = "a" is stored under "Name". A second call for "Name#2" = "b" with isAdd
		/// true then turns that key into the list [a, b].
		/// </summary>
		private void addParamString(ParameterCollection cParams, string paramName, string paramValue, bool isAdd)
		{
			// meant to handle flexible schema only, so normalize the columns if not using flexible schema. Mostly needed for update/insert statements
			string columnIdentifier = OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.FlexibleSchema) ? paramName : normalizeColumn(paramName);
			bool useMappedInput = OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.UseMappedInput);

			// If we are using mapped input, we need to push down the original name to internalcolumnname so that we can pick it up
			// with the index. That mapping will occur later.
			if (useMappedInput)
			{
				// Each call takes a fresh key. The first stores map:mappedname1 = the column name
				// and mappedname1 = the value, so repeated columns never merge under mapped input.
				cParams.Set("map:mappedname" + mappedCount, columnIdentifier);
				columnIdentifier = "mappedname" + mappedCount++;
			}

			// the column is already present
			if (cParams.ContainsKey(columnIdentifier) && isAdd)
			{
				// if there's already a multi-value
				object value = cParams.Get(columnIdentifier);
				// A key that already holds a list gets the new value appended.
				if (value is ItemList2<String>)
				{
					((ItemList2<String>)value).Add(paramValue);
				}
				else // convert to multi-value
				{
					string firstValue = (String)value;
					// The single string is replaced by a list holding the old value, then the new
					// one.
					cParams.Remove(columnIdentifier);
					ItemList2<String> vals = new ItemList2<String>();
					vals.Add(firstValue);
					vals.Add(paramValue);
					cParams.Set(columnIdentifier, vals);
				}
			}

			// simple column value
			else
			{
				// For a new key, or without isAdd, the value is stored as a plain string.
				cParams.Set(columnIdentifier, paramValue);
			}
		}

		#endregion

	}
}
