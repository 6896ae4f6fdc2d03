using System;
using System.Collections.Generic;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary> <p>A column based on the result of a sub-select query.</p></summary>
	internal class SelectNode : SubQueryNode
	{
		/// <summary> Constructs an instance of this object based on the specifed SQL
		/// sub-select.</summary>
		///
		/// <param name="src">the sub-select request.</param>
		/// <param name="sqResult">the sub-query expression.</param>
		/// <param name="columns">List of Column, columns which may be used in the
		/// expression.</param>
		/// <param name="finalAlias">the column's alias.</param>
		/// <param name="fm">the format or query object.</param>
		///
		/// <since>   5.0.1  </since>
		///
		public SelectNode(
			SqlSelectStatement src,
			SqlSubQueryExpression sqResult,
			ParameterList<ComparisonCondition> columns,
			string finalAlias,
			IQueryChild fm,
			ResultExecutor accessor,
			EvdeFen.Sql.IDataConnection cn)
			: base(sqResult, finalAlias, fm, accessor, cn,
				columns == null || columns.Size() == 0)
		{
			// Each column the sub-select uses is reparented to this node so that lookups along the
			// parent chain reach it.
			this.selectStatement = src;
			columnNodes = new ParameterList<INodeContainer>();

			if (columns != null)
			{
				columnInfos = new EvdeFen.Sql.ColumnInfo[columns.Size()];
				ItemEnumerator<ComparisonCondition> iter = columns.Iterate();
				try
				{
					while (iter.MoveNext())
					{
						ComparisonCondition o = iter.get_Current();
						o.SetParent(this);
						columnNodes.Add(o);
					}
				}
				finally
				{
					if (iter != null)
						iter.Dispose();
				}
			}

			// A single placeholder child is created so that GetChildren never hands back an empty
			// list.
			if (columnNodes.Size() == 0)
			{
				this.dummyColumns = new ParameterList<INodeContainer>();
				this.dummyColumns.Add(new DummyNode(new EvdeFen.Sql.SqlFormulaColumn("dummy", new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression>()), this, new EvdeFen.Sql.SqlTable("dummy")));
			}
		}

		/// <summary> Reveals that the old column has been renamed newly and should behave
		/// accordingly.</summary>
		///
		/// <param name="oldColumn">the old column.</param>
		/// <param name="newColumn">the new column.</param>
		///
		/// <since>   5.0.4  </since>
		///
		public override void ReplaceChild(INodeContainer oldColumn, INodeContainer newColumn)
		{
			// Only ComparisonCondition replacements are accepted, because CreateNode later casts
			// every child to that type.
			if (!(newColumn is ComparisonCondition))
				return;

			for (int i = 0; i < columnNodes.Size(); i++)
			{
				if (oldColumn == columnNodes.GetItem(i))
				{
					columnNodes.SetItem(i, newColumn);
					return;
				}
			}
			if (this.dummyColumns != null){
				for (int i = 0; i < this.dummyColumns.Size(); i++)
				{
					if (oldColumn == this.dummyColumns.GetItem(i))
					{
						this.dummyColumns.SetItem(i, newColumn);
						return;
					}
				}
			}
		}

		/// <summary> Describes the columns this column uses.</summary>
		///
		/// <returns> the columns.</returns>
		///
		/// <since>   5.0.3  </since>
		///
		public override ParameterList<INodeContainer> GetChildren()
		{
			ParameterList<INodeContainer> rv = (this.columnNodes.Size() > 0) ? columnNodes : this.dummyColumns;
			return rv;
		}

		/// <summary> Returns a copy of this sub-select column</summary>
		///
		/// <returns> copy of this object
		/// </returns>
		///
		protected override ExpressionNode CreateNode(EvdeFen.Sql.SqlSubQueryExpression origin, string name, IQueryChild format, ResultExecutor accessor, EvdeFen.Sql.IDataConnection cn)
		{
			ParameterList<ComparisonCondition> cols  = new ParameterList<ComparisonCondition>();

			if (this.columnNodes != null)
			{
				ItemEnumerator<INodeContainer> iter = this.columnNodes.Iterate();
				try
				{
					while (iter.MoveNext())
					{
						INodeContainer orig = iter.get_Current();
						cols.Add((ComparisonCondition)orig);
					}
				}
				finally
				{
					if (iter != null)
						iter.Dispose();
				}
			}


			ExpressionNode rv = new SelectNode(this.selectStatement, origin, cols, name, format, accessor, cn);
			return rv;
		}

		/// <summary> Indicates whether this column is a select.</summary>
		///
		/// <returns> always true.</returns>
		///
		/// <since>   5.0.3  </since>
		///
		public override bool IsSelect()
		{
			bool rv = true;
			return rv;
		}

		/// <summary> Evaluates all expressions. This is the initial call.</summary>
		///
		/// <param name="eval">the evaluator.</param>
		///
		/// <since>   5.0.1  </since>
		///
		public override void Bind(BindingContext eval)
		{
			base.Bind(eval);

			// Every correlated column must match a column of the outer source by alias and table
			// alias; a null alias or table alias on the inner column matches any. No match fails
			// the Bind.
			for (int j = 0; j < columnNodes.Size(); j++)
			{
				INodeContainer c = columnNodes.GetItem(j);
				// Column info is fetched here, so columnInfos must be filled before Evaluate
				// indexes it.
				columnInfos[j] = c.GetColumnInfo(-1);

				String colName = c.GetColumnAlias();
				String tableName = c.GetTableAlias();
				bool found = false;
				ItemEnumerator<ComparisonCondition> tableIter = eval.GetParameterSource().GetColumns(null).Iterate();
				try
				{
					while(tableIter.MoveNext()){
						ComparisonCondition tableColumn = tableIter.get_Current();
						String tableColName = tableColumn.GetColumnAlias();
						String tableTableName = tableColumn.GetTableAlias();
						
						if ((colName == null || colName.Equals(tableColName))
							&&
							(tableName == null || tableName.Equals(tableTableName)))
						{
							found = true;
							columnInfos[j] = c.GetColumnInfo(-1);
							break;
						}
					}
				}
				finally
				{
					if (tableIter != null)
						tableIter.Dispose();
				}
				

				if (! found)
				{
					throw new System.Exception("Unknown correlated column '" + tableName + "."
						+ colName + "'");
				}
			}
		}

		/// <summary> Gets the initial value.</summary>
		/// <param name="dr">row in the first data source.
		/// </param>
		/// <returns> the initial value.</returns>
		/// <since>   5.0.10 </since>
		public override IExpressionValue Evaluate(RowContext dr)
		{
			if (columnNodes != null)
			{
				if (parameterValues == null)
				{
					parameterValues = new ParameterBag();
				}
				// The outer row's values are passed as typed parameter values, keyed by column,
				// and given to the sub-query through CollectParameters.
				for (int j = 0; j < columnNodes.Size(); j++)
				{
					IQueryChild c = columnNodes.GetItem(j);
					IExpressionValue initialValue = c.Evaluate(dr);
					ColumnInfo ci = columnInfos[j];
					SqlValue sql_value = new SqlValue(ci.GetDataType(), initialValue.GetValueObject(), (string[])null);
					parameterValues.SetValue(c, sql_value);
				}
			}
			IExpressionValue rv = base.Evaluate(dr);
			return rv;
		}

		protected override ParameterBag CollectParameters(SqlQueryStatement stmt, QueryParameterCollection new_stmt_params)
		{
			base.CollectParameters(stmt, new_stmt_params);
			ParameterBag param_values = this.parameterValues;
	
			return param_values;

		}

		protected override bool HasRows(IResultSet rs)
		{
			// Any non-null result set counts as usable, even one with no rows.
			bool result = rs != null;
			return result;
		}

		protected override IExpressionValue ReadValue(IResultSet rs)
		{
			// Behaves as EXISTS: true when the sub-query returns at least one row.
			return rs.Next() ? ExpressionConstants.TrueValue : ExpressionConstants.FalseValue;
		}

		private ParameterList<INodeContainer> dummyColumns;
		ParameterList<INodeContainer> columnNodes;
		ParameterBag parameterValues;
		EvdeFen.Sql.ColumnInfo[] columnInfos;
		readonly SqlSelectStatement selectStatement;
	}
}
