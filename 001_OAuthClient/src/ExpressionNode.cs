using System;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary> A base class for a single query element. </summary>
	internal abstract class ExpressionNode : ComparisonCondition,
		INodeContainer,
		IQueryChild,
		IValueBindable,
		IExpressionValue
	{
		/// <summary>
		/// Per-clone result context; only CloneAs assigns it, so a node built by a constructor
		/// returns null here until it has been cloned.
		/// </summary>
		ResultContext scope;

		public ResultContext GetScope()
		{
			return scope;
		}

		/// <summary>
		/// Constant literal expression start marker </summary>
		public static string ConstantMarker = "@Const@";

		/// <summary> The parent node. </summary>
		private IQueryChild parent;

		EvdeFen.Sql.SqlExpression expression;
		string colName,
			colAlias,
			tableAliasName;
		EvdeFen.Sql.SqlTable table;
		EvdeFen.Sql.ColumnInfo columnInfo;
		IExpressionValue currentValue;
		EvdeFen.Sql.SqlExpression sourceExpression;

		/// <summary>
		/// Ordinal of this column in the row being read; -1 means the column is absent from the
		/// result set, and Evaluate then yields the null value for a plain column.
		/// </summary>
		private int position = -1;
		/// <summary>
		/// Index into the grouped row used by GetRowValue; -1 makes GetRowValue return null.
		/// </summary>
		private int groupIndex = -1;
		private int parentIndex = -1;
		/// <summary>
		/// Bind runs its work once; later calls return at once so a bound parameter value or
		/// evaluated constant is not replaced.
		/// </summary>
		private bool bound = false;
		private bool pseudoColumn = false;

		// =============================================================================
		// Constructors
		// =============================================================================

		/// <param name="org_expr">the unevaluated source expression.</param>
		/// <param name="valueExpr">this column's value expression.</param>
		/// <param name="columnName">this column's name.</param>
		/// <param name="table">the SqlTable this column comes from.</param>
		/// <param name="columnAlias">this column's alias.</param>
		/// <param name="tabelAlias">the table alias.</param>
		/// <param name="fm">the format or query object.</param>
		protected ExpressionNode(EvdeFen.Sql.SqlExpression org_expr, EvdeFen.Sql.SqlExpression valueExpr, string columnName, EvdeFen.Sql.SqlTable table, string columnAlias, string tabelAlias, IQueryChild fm)
		{
			this.expression = valueExpr;
            this.sourceExpression = org_expr;
			this.colName = columnName;
			this.table = table;
			this.colAlias = columnAlias;
			// An explicit table alias wins; otherwise the table's own alias is used, and with
			// neither a table nor an alias the alias stays null.
			this.tableAliasName = tabelAlias == null ? (table == null ? null : table.GetAlias()) : tabelAlias;
			this.parent = fm;
		}

		// =============================================================================
		// Implementation Methods
		// =============================================================================

		public abstract void CopyFrom(ComparisonCondition o);

		public abstract SchemaXmlBuilder AppendSql(SchemaXmlBuilder en);

		protected abstract ExpressionNode CreateClone();

		/// <summary>
		/// Copies the evaluation state (current value, indexes, position, source expression) onto a
		/// fresh node from CreateClone, then stamps it with the owner number and result context.
		/// The bound flag and column info are not copied, so the clone binds again on first use.
		/// </summary>
		public ComparisonCondition CloneAs(int number, ResultContext c) {
			#region 
			ExpressionNode o = CreateClone();
			o.currentValue = this.currentValue;
			o.groupIndex = this.groupIndex;
			o.parentIndex = this.parentIndex;
			o.position = this.position;
			o.sourceExpression = sourceExpression;
            o.ownerId = number;
			o.scope = c;
            return o;
			#endregion
		}

		/// <summary> Creates the column information object that corresponds to the given database
		/// type and sets the given extra info.
		/// </summary>
		/// <param name="extraInfo">
		/// </param>
		/// <param name="dbDataType">
		/// </param>
		private EvdeFen.Sql.ColumnInfo CreateColumnInfo(string extraInfo, int dbDataType, int columnSize)
		{
			// Catalog and schema are left empty; the alias becomes the column label and the extra
			// info carries the parameter name or the display text.
			EvdeFen.Sql.ColumnInfo rv = new EvdeFen.Sql.ColumnInfo("", "", extraInfo, GetColumnAlias(), dbDataType, columnSize);
			return rv;
		}

		/// <summary> Does nothing.</summary>
		/// <param name="obj">
		/// </param>
		public void RegisterGroupKey(object obj)
		{
		}

		/// <summary> Determines if this column has the specified unevaluated expression.</summary>
		///
		/// <returns> true if this column has the specified unevaluated expression.</returns>
		/// <param name="o">the expression.</param>
		///
		/// <since>   5.0.1  </since>
		///
		public bool IsSourceExpression(object o)
		{
            #region
            // Reference equality: an expression that is equal in value but a different object does
            // not match.
            bool rv = o != null && sourceExpression == o;
            return rv;
            #endregion
		}

		/// <summary> Determines if this column is in the given collection of unevaluated
		/// expressions.</summary>
		///
		/// <returns> true if this column in the given collection of unevaluated
		/// expressions.</returns>
		/// <param name="c">the collection.</param>
		///
		/// <since>   5.0.1  </since>
		///
		public bool IsSourceExpression(ParameterList<object> c)
		{
			#region
			// Empty or null collection gives false; the scan stops at the first expression that is
			// the same object as the source expression.
			bool rv = false;
			if (c != null)
			{
				ItemEnumerator<object> iter = c.Iterate();
				try
				{
					while (iter.MoveNext())
					{
						object expr = iter.get_Current();
						if (this.IsSourceExpression(expr))
						{
							rv = true;
							break;
						}
					}
				}
				finally
				{
					if (iter != null)
						iter.Dispose();
				}
			}
            return rv;
            #endregion
        }

        /// <summary> Determines if the expression is a parameter necessitating
        /// on-the-spot evaluation.</summary>
        ///
        /// <returns> true if the expression is a parameter.</returns>
        ///
        /// <since>   5.0.1  </since>
        ///
        public bool IsLiteral()
		{
            bool rv = ExpressionParser.IsParameter(expression);
			return rv;
		}

		/// <summary> Gets the full/exact unevaluated column/value object from get from the
		/// user.</summary>
		///
		/// <returns> the expression.</returns>
		///
		/// <since>   5.0.1  </since>
		///
		public EvdeFen.Sql.SqlExpression GetSourceExpression()
		{
			EvdeFen.Sql.SqlExpression rv = sourceExpression;
			return rv;
		}

		/// <summary> Sets the format or query object.</summary>
		/// <param name="support">
		/// </param>
		public void SetParent(IQueryChild support)
		{
			parent = support;
		}

		/// <summary> Sets the column name.</summary>
		/// <param name="newValue">the name.</param>
		///
		/// <since>   5.0.7  </since>
		///
		protected void SetColumnName(string newValue)
		{
			colName = newValue;
		}

		/// <summary> Sets the SqlTable this column comes from.</summary>
		/// <param name="newValue">
		/// </param>
		/// <since>   5.0.10 </since>
		public void SetTable(EvdeFen.Sql.SqlTable newValue)
		{
			table = newValue;
			// A null or empty alias on the new table keeps the previous table alias instead of
			// clearing it.
			if (newValue != null && newValue.GetAlias() != null && newValue.GetAlias().Length > 0)
			{
				tableAliasName = newValue.GetAlias();
			}
		}

		/// <summary> Gets the column name.</summary>
		/// <returns> the name.</returns>
		///
		/// <since>   5.0.7  </since>
		///
		public string GetColumnName()
		{
			string rv = colName;
			return rv;
		}

		/// <summary> Gets the SqlTable this column comes from.</summary>
		/// <returns> the SqlTable.</returns>
		///
		/// <since>   5.0.10 </since>
		///
		public EvdeFen.Sql.SqlTable GetTable()
		{
			EvdeFen.Sql.SqlTable rv = table;
			return rv;
		}

		/// <summary> Gets the column alias.</summary>
		/// <returns> the alias.</returns>
		///
		/// <since>   5.0.3  </since>
		///
		public string GetColumnAlias()
		{
			string rv = colAlias;
			return rv;
		}

		/// <summary> Returns this column's table alias.</summary>
		/// <returns> the table alias.</returns>
		///
		/// <since>   5.0.10 </since>
		///
		public string GetTableAlias()
		{
			string rv = tableAliasName;
			return rv;
		}

		/// <summary> Indicates whether the parent is a select.</summary>
		///
		/// <returns> true if the parent is a select.</returns>
		///
		public virtual bool IsSelect()
		{
			bool rv = GetParent() != null && GetParent().IsSelect();
			return rv;
		}

		/// <summary> Indicates whether this column is grouped.</summary>
		///
		/// <returns> true if this column is grouped.</returns>
		public bool IsGrouped()
		{
			bool rv = GetParent() != null && GetParent().IsGrouped();
			return rv;
		}

		/// <summary> Indicates whether this column is sorted.</summary>
		///
		/// <returns> true if this column is sorted.</returns>
		public bool IsSorted()
		{
			bool rv = GetParent() != null && GetParent().IsSorted();
			return rv;
		}

		/// <summary> Indicates whether this column was given as an expression.</summary>
		///
		/// <returns> true if this column was given in an expression form.</returns>
		///
		/// <since>   5.0.1  </since>
		///
		public virtual bool HasExpression()
		{
            bool rv = (expression != null);
            return rv;
		}

		/// <summary> Indicates whether the parent has a GROUP BY.</summary>
		///
		/// <returns> true if the parent has a GROUP BY.</returns>
		public bool HasGroupBy()
		{
			bool rv = GetParent() != null && GetParent().HasGroupBy();
			return rv;
		}

		/// <summary> Indicates whether the parent has an ORDER BY.</summary>
		///
		/// <returns> true if the parent has an ORDER BY.</returns>
		public bool HasOrderBy()
		{
			bool rv = GetParent() != null && GetParent().HasOrderBy();
			return rv;
		}

		/// <summary> Indicates whether the parent is distinct.</summary>
		///
		/// <returns> true if the parent is distinct.</returns>
		///
		/// <since>   5.0.2  </since>
		///
		public bool IsDistinct()
		{
			bool rv = GetParent() != null && GetParent().IsDistinct();
			return rv;
		}

		/// <summary> Gets the format or query object.</summary>
		/// <returns>
		/// </returns>
		public IQueryChild GetParent()
		{
			IQueryChild rv = parent;
			return rv;
		}

		/// <summary> Gets the value.</summary>
		///
		/// <returns> the value.</returns>
		public object GetValueObject()
		{
            // Throws if called before a value has been bound or read, because currentValue is
            // still null then.
            object rv = currentValue.GetValueObject();
            return rv;
		}

		/// <summary> Does nothing.</summary>
		/// <param name="o">the value.</param>
		public void ClearValue(object o)
		{
		}

		/// <summary> Finds the query parameter with the specified name.</summary>
		///
		/// <returns> the query parameter.</returns>
		/// <param name="name">  the parameter's name.</param>
		/// <param name="source">the parameter source.</param>
		///
		/// <since>   5.0.8  </since>
		///
		private EvdeFen.Sql.QueryParameter FindParameter(string name, ParameterSource source)
		{
			// An empty or missing parameter collection is an error even when the name would not
			// have matched anything.
			EvdeFen.Sql.QueryParameterCollection requestParams = source.GetParameters();
			if (requestParams == null || requestParams.Count == 0)
				throw new System.Exception("Parameters not assigned");

			// Strips one leading '@', or a leading '?' only when more follows, so "@id", "?id" and
			// "id" all match the same parameter while a bare "?" keeps its marker. An empty name
			// throws here on the index.
			if (name[0] == '@' || (name[0] == '?' && name.Length > 1))
			{
				name = StringHelper2.Substring(name, 1);
			}
			using (EvdeFen.Sql.SqlCollectionEnum<EvdeFen.Sql.QueryParameter> params_enum = requestParams.GetEnumerator())
			{
				while (params_enum.MoveNext())
				{
					EvdeFen.Sql.QueryParameter param = params_enum.Current;
					string parameter_name = param.GetName();

					// The stored names are normalised the same way so that either side may carry
					// the prefix.
					if (parameter_name[0] == '@' || (parameter_name[0] == '?' && parameter_name.Length > 1))
					{
						parameter_name = StringHelper2.Substring(parameter_name, 1);
					}
					// The first match in collection order wins when several parameters normalise
					// to the same name.
					if (AliasHelper.Matches(name, parameter_name))
					{
						return param;
					}
				}
			}

			throw new System.Exception("Parameter '" + name + "' not found");
		}

		/// <summary> Does nothing.</summary>
		/// <param name="param">the name.</param>
		public void ResetState(object param)
		{
		}

		/// <summary> Reveals that evaluation using the specified evaluator and value array is
		/// about to occur.</summary>
		///
		/// <param name="evaluator">the evaluator.</param>
		///
		/// <since>   5.0.1  </since>
		///
		public virtual void Bind(BindingContext evaluator)
		{
			if (bound)
				return;

			if (HasExpression())
			{

                // A parameter takes its value from the caller's parameter source; any other
                // expression is evaluated once here without row data.
                if (IsLiteral()) {

                    EvdeFen.Sql.SqlValueExpression val = (EvdeFen.Sql.SqlValueExpression)this.expression;
                    string name = val.GetParameterName();
                    QueryParameter param = this.FindParameter(name, evaluator.GetParameterSource());

                    // The column size is the length of the constant's text form, e.g. a value
                    // rendered as "1234" gives size 4.
                    ConstantValue constant = new ConstantValue(param.GetOriginalValue(), param.GetValueAsString(), param.GetDataType());
                    this.currentValue = constant;

                    String valueStr = constant.ToString();
                    columnInfo = CreateColumnInfo(param.GetName(), param.GetDataType(), valueStr.Length);
                }
                else
                {
                    // A SQL null of any type is kept as a null value, while its text falls back to
                    // "<null>" for the size and default name.
                    EvdeFen.Sql.SqlValue value = expression.Evaluate();
                    String valueStr = value.GetValueAsString("<null>");
                    if (value.GetValueType() == EvdeFen.Sql.SqlValueType.BOOLEAN)
                    {
                        // The typed getter defaults (false, null, 0) are never used for a null,
                        // because the original value is tested first.
                        this.currentValue = new ConstantValue(value.GetOriginalValue() == null ? null : (object)value.GetValueAsBool(false), valueStr);
                    }
                    else if (value.GetValueType() == EvdeFen.Sql.SqlValueType.DATETIME)
                    {
                        this.currentValue = new ConstantValue(value.GetOriginalValue() == null ? null : value.GetValueAsDate(null), valueStr);
                    }
                    else if (value.GetValueType() == EvdeFen.Sql.SqlValueType.NUMBER)
                    {
                        this.currentValue = new ConstantValue(value.GetOriginalValue() == null ? null : value.GetValueAsNumber(0d), valueStr);
                    }
                    else if (value.GetValueType() == EvdeFen.Sql.SqlValueType.NULL)
                    {
                        this.currentValue = ConstantValue.NullValue;
                    }
                    else if (value.GetValueType() == EvdeFen.Sql.SqlValueType.STRING)
                    {
                        this.currentValue = new ConstantValue(value.GetValueAsString(null), valueStr);
                    }
                    else
                    {
                        this.currentValue = new ConstantValue(value.GetOriginalValue(), valueStr);
                    }

                    string columnName = GetColumnAlias();
                    // Without an alias the value text becomes the column name, e.g. an unaliased
                    // 42 is named "42".
                    if (columnName == null || columnName.Length == 0)
                        columnName = valueStr;
                    columnInfo = CreateColumnInfo(columnName, value.GetDataType(), valueStr.Length);
                }
			}
			// Once set, the pseudo-column flag is never cleared here; the extra info can only turn
			// it on.
			pseudoColumn = pseudoColumn || columnInfo != null && AliasHelper.Matches(columnInfo.GetExtraInfo("ISPSEUDOCOLUMN"), "true");
			bound = true;
		}

		/// <summary> Gets the initial value.</summary>
		/// <param name="dr">row in the first data source.
		/// </param>
		/// <returns> the initial value.</returns>
		/// <since>   5.0.10 </since>
		public virtual IExpressionValue Evaluate(RowContext dr)
		{
			IExpressionValue value;
			// A pseudo column missing from the result set reads as null instead of failing on a
			// negative ordinal.
			if (IsPseudoColumn() && this.position < 0)
			{
				value = ConstantValue.NullValue;
			}
			else
			{
				if (!HasExpression())
				{
					if (this.position < 0)
					{
						return ConstantValue.NullValue;
					}
					// Plain columns refresh their value from the current row on every call;
					// expression columns keep the value fixed at Bind.
					this.currentValue = dr.GetValue(this.position);
				}
				value = this.currentValue;
			}
            return value;
		}

		/// <summary> Gets the value.</summary>
		///
		/// <returns> the value.</returns>
		public virtual IExpressionValue GetRowValue(RowContext dr)
		{
			IExpressionValue value = null;
			// Returns null rather than throwing when the group index is unset or past the end of
			// the row.
			if (groupIndex < 0 || dr == null || dr.Count <= groupIndex )
			{
				value = null;
			}
			else
			{
				value = dr.GetValue(groupIndex);
			}
			return value;
		}

		/// <summary> Compares the specified value another to this one.</summary>
		///
		/// <returns> a negative number, 0, or a positive number depending on whether this
		/// column is less than, equal to, or greater than the specified other.</returns>
		/// <param name="o">value to compare to.
		/// </param>
		///
		/// <since>   5.0.1  </since>
		///
		public int CompareValue(IExpressionValue o)
		{
			// A null ranks below everything and two nulls are equal. The extremes, -2147483647 and
			// int.MaxValue, are chosen so that negating either result cannot overflow.
			int rv = this.currentValue == null ? (o == null ? 0 : -2147483647) : (o == null ? int.MaxValue : this.currentValue.CompareValue(o));
			return rv;
		}

		/// <summary> Specifies the ordinal position of this column in a result set being
		/// sorted.</summary>
		///
		/// <param name="newOrdinal">ordinal position 0 to n-1.</param>
		///
		/// <since>   5.3.0  </since>
		///
		public void SetPosition(int newOrdinal)
		{
			this.position = newOrdinal;
		}

		/// <summary> Determines the ordinal position of this column being sorted in a result
		/// set.</summary>
		///
		/// <returns> position 0 to n-1; -1 if was not supplied in the result set.</returns>
		///
		/// <since>   5.3.0  </since>
		///
		public int GetPosition()
		{
			int rv = this.position;
			return rv;
		}

		/// <summary> Specifies the ordinal position of this column in a result set being
		/// merged.</summary>
		///
		/// <param name="newOrdinal">ordinal position 0 to n-1.</param>
		///
		/// <since>   5.3.0  </since>
		///
		public void SetGroupIndex(int newOrdinal)
		{
			groupIndex = newOrdinal;
		}

		/// <summary> Determines the ordinal position of this column being merged in a result
		/// set.</summary>
		///
		/// <returns> position 0 to n-1; -1 if was not supplied in the result set.</returns>
		///
		/// <since>   5.3.0  </since>
		///
		public int GetGroupIndex()
		{
			int rv = groupIndex;
			return rv;
		}

		/// <summary> Sets the level.</summary>
		/// <param name="newLevel">the level of expression reached.
		/// </param>
		public void SetParentIndex(int newLevel)
		{
			// The level is stored on the top of the parent chain; the node's own field is written
			// only when it has no parent.
			if (GetParent() != null)
				GetParent().SetParentIndex(newLevel);
			else
				this.parentIndex = newLevel;
		}

		/// <summary> Gets the level.</summary>
		///
		/// <returns> the level of expression reached.</returns>
		public int GetParentIndex()
		{
			int rv = this.parentIndex;
			return rv;
		}


		/// <summary> Gets the null-ness of this column's value.</summary>
		///
		/// <returns> true if this column's value is null.</returns>
		///
		/// <since>   5.0.2  </since>
		///
		public bool IsValueNull()
		{
			bool rv = this.currentValue == null || this.currentValue.IsValueNull();
			return rv;
		}

		/// <summary> Gets the data type of this column's value.</summary>
		///
		/// <returns> the data type.</returns>
		///
		/// <since>   4.3.0  </since>
		///
		public int GetSortRank()
		{
			// With no value yet, the node sorts with the null type code.
			int rv = this.currentValue == null ? Defaults.ValueTypes.Null.GetCode() : this.currentValue.GetSortRank();
			return rv;
		}

		/// <summary> Gets the numeric value of this column's value.</summary>
		///
		/// <returns> the numeric value.</returns>
		public int GetWeight()
		{
			// -99 is the weight reported before any value exists.
			int rv = this.currentValue == null ? -99 : this.currentValue.GetWeight();
			return rv;
		}

		/// <summary> Reveals that the old column has been renamed newly and should behave
		/// accordingly.</summary>
		///
		/// <param name="oldColumn">the old column.</param>
		/// <param name="newColumn">the new column.</param>
		///
		/// <since>   5.0.4  </since>
		///
		public virtual void ReplaceChild(INodeContainer oldColumn, INodeContainer newColumn)
		{
		}

		/// <summary> Gets the columns this column uses; none for a plain column.</summary>
		///
		/// <returns> the columns, or null.</returns>
		///
		/// <since>   5.0.3  </since>
		///
		public virtual ParameterList<INodeContainer> GetChildren()
		{
			ParameterList<INodeContainer> rv = null;
			return rv;
		}

		/// <summary> Indicates whether this column is equal to another column.</summary>
		///
		/// <returns> true if this column's equal to the specified column.</returns>
		/// <param name="o">column for comparison.
		/// </param>
		///
		/// <since>   5.0.3  </since>
		///
		public virtual bool Equals(ComparisonCondition o)
		{
			// Throws when either column has no table, because GetTable() is dereferenced without a
			// check.
			bool rv = (AliasHelper.Matches(GetColumnName(), o.GetColumnName()) &&
						AliasHelper.Matches(GetTable().GetAlias(), o.GetTable().GetAlias()));
			return rv;
		}

		/// <summary> Gets the name to be used in result set.</summary>
		///
		/// <returns> the column name.</returns>
		public string GetName2()
		{
			string rv = GetColumnName();
			return rv;
		}

		/// <summary> Gets the value expression of this column.</summary>
		///
		/// <returns> the value.</returns>
		///
		/// <since>   5.0.1  </since>
		///
		public EvdeFen.Sql.SqlExpression GetExpression()
		{
			EvdeFen.Sql.SqlExpression rv = expression;
			return rv;
		}

		/// <summary> Returns an array holding this node.</summary>
		///
		/// <returns> list of supports.</returns>
		///
		/// <since>   5.3.0  </since>
		///
		public IQueryChild[] GetNodeArray()
		{
            #region
            IQueryChild[] rv;
            IQueryChild[] arr = new IQueryChild[1];
			arr[0] = this;
			rv = arr;
            return rv;
            #endregion
		}

		/// <summary> Creates and returns a ColumnInfo object.</summary>
		///
		/// <returns> the ColumnInfo object.</returns>
		///
		/// <since>   5.0.3  </since>
		///
		public virtual EvdeFen.Sql.ColumnInfo GetColumnInfo(int position)
		{
			#region
			// Returns a copy at the requested ordinal; columnInfo is null until Bind or BindColumn
			// has run.
			EvdeFen.Sql.ColumnInfo rv = new EvdeFen.Sql.ColumnInfo(position, columnInfo);
			return rv;
			#endregion
		}

		/// <summary> Assigns the position and new column info for this column.</summary>
		///
		/// <param name="pos"> the position.</param>
		/// <param name="info">the info.</param>
		///
		/// <since>   5.0.3  </since>
		///
		public void BindColumn(int pos, EvdeFen.Sql.ColumnInfo info)
		{
			#region
			// A "*" column takes the concrete name and alias of the column it expands to; other
			// columns keep their own name.
			if (AliasHelper.Matches(GetColumnName(), "*"))
			{
				colName = info.GetColumnName();
				colAlias = info.GetColumnAlias();
			}
			this.position = pos;
			// Table name, table alias, name and alias come from this node; the type and flag
			// fields come from the bound info. GetTable() must not be null.
			columnInfo = new EvdeFen.Sql.ColumnInfo(info.GetOrdinal(),
			info.GetId(),
			info.GetCatalogName(),
			info.GetSchemaName(),
			GetTable().GetName(),
			this.GetTableAlias(),
			this.GetName2(),
			GetColumnAlias(),
			info.GetDataType(),
			info.GetColumnSize(),
			info.GetPrecision(),
			info.GetScale(),
			info.GetDataTypeName(),
			info.GetIsDbGenerated(),
			info.GetIsOwnedByDB(),
			info.GetIsHidden(),
			info.GetIsNullable(),
			info.GetIsReadonly(),
			info.GetIsKey(),
			info.GetIsAutoIncrement(),
			info.GetDescription(),
			info.GetReference(),
			info.GetExtraInfo());
			#endregion
		}

		/// <summary> Determines if this column is a pseudo column.</summary>
		///
		/// <returns> true if this column is a pseudo column.</returns>
		///
		/// <since>   5.0.7  </since>
		///
		public virtual bool IsPseudoColumn()
		{
			#region
			bool rv = pseudoColumn;
			return rv;
			#endregion
		}

		/// <summary> Marks this column as a pseudo column or not.</summary>
		/// <param name="useAlt">
		/// </param>
		///
		/// <since>   5.0.7  </since>
		///
		public void SetPseudoColumn(bool useAlt)
		{
			pseudoColumn = useAlt;
		}

        /// <summary>
        /// -1 until CloneAs or CopyFrom assigns an owner number.
        /// </summary>
        private int ownerId = -1;

		public int GetOwnerId()
		{
            int rv = ownerId;
            return rv;
		}

		protected void SetOwnerId(int pos)
		{
            this.ownerId = pos;
		}

	}
}
