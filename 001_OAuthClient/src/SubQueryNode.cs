using EvdeFen.Sql;
using System;

namespace OAuthClient
{
	/// <summary> An abstract base for columns computed from a sub-query.</summary>
	internal abstract class SubQueryNode : ConstantNode
	{
		/// <summary> Evaluates all expressions. This is the initial call.</summary>
		///
		/// <param name="evaluator">the evaluator.</param>
		///
		/// <since>   5.0.1  </since>
		///
		public override void Bind(BindingContext evaluator)
		{
			// Only records the parameter source; no value is computed until Evaluate runs.
			this.parameterSource = evaluator.GetParameterSource();
		}

		/// <summary> Gets the initial value.</summary>
		/// <param name="dr">row in the first data source.
		/// </param>
		/// <returns> the initial value.</returns>
		/// <since>   5.0.10 </since>
		///
		public override IExpressionValue Evaluate(RowContext dr)
		{

			// Outside query evaluation the cache is cleared on every call, so the sub-query runs
			// again for each row. Inside, it runs once and its result is reused.
			if (!inQueryEvaluation)
			{
				this.cachedValue = null;
			}

			if (this.cachedValue == null)
			{
				this.cachedValue = this.ExecuteSubQuery(parameterSource.GetPartitioner());
			}
			IExpressionValue result = this.cachedValue;
			return result;
		}

		/// <summary> Gets the value.</summary>
		///
		/// <returns> the value.</returns>
		///
		/// <since>   5.0.1  </since>
		///
		public override IExpressionValue GetRowValue(RowContext dr)
		{
			IExpressionValue value = null;
			return value;
		}

		/// <summary> Gets a new column of the same type and value.</summary>
		///
		/// <returns> a copy of this column.</returns>
		/// <since>   5.0.10 </since>
		protected override ExpressionNode CreateClone()
		{
			ExpressionNode rv = CreateNode(this.subQuery, this.alias, this.GetParent(), this.executor, this.connection);
			return rv;
		}

		/// <summary> Does nothing.</summary>
		public override void ReplaceChild(INodeContainer oldColumn, INodeContainer newColumn)
		{
		}

		/// <summary> Gets the columns this column uses.</summary>
		///
		/// <returns> null.</returns>
		public override ParameterList<INodeContainer> GetChildren()
		{
			ParameterList<INodeContainer> rv = null;
			return rv;
		}

		/// <summary> Indicates whether this column was given as an expression.</summary>
		///
		/// <returns> always true.</returns>
		public override bool HasExpression()
		{
			bool rv = true;
			return rv;
		}

		/// <summary> Creates and returns a ColumnInfo object.</summary>
		///
		/// <returns> the ColumnInfo object.</returns>
		///
		/// <since>   5.0.3  </since>
		///
		public override EvdeFen.Sql.ColumnInfo GetColumnInfo(int position)
		{
			// Falls back to this node's name and alias if building from the stored alias throws.
			try
			{
				return new EvdeFen.Sql.ColumnInfo(alias, alias);
			}
			catch (Exception)
			{
				return new EvdeFen.Sql.ColumnInfo(this.GetName2(),this.GetColumnAlias());
			}
		}

		/// <param name="src">query Column is defined in
		/// </param>
		///
		/// <returns> SQL string of the sub-query expression
		/// </returns>
		///
		protected virtual string BuildSql(QueryPartitioner src)
		{
			string q = SqlBuilder.CreateBuilder().BuildExpr(subQuery);
			return q;
		}

		/// <summary> Copies the parameters of the statement into the given collection.</summary>
		///
		/// <returns> the parameter values, or null
		/// </returns>
		///
		protected virtual ParameterBag CollectParameters(SqlQueryStatement stmt, QueryParameterCollection new_stmt_params)
		{
			foreach (SqlValueExpression val_expr in stmt.GetParameterList())
			{
				QueryParameter param = new QueryParameter(val_expr.GetParameterName(), val_expr.GetParameterDataType(), val_expr.GetParameterValue());
				new_stmt_params.Add(param);
			}
			// The base adds the statement's parameters to the collection and supplies no extra
			// value bag.
			return null;
		}

		/// <returns> true if the result set is usable
		/// </returns>
		protected abstract bool HasRows(IResultSet rs);

		/// <returns> value
		/// </returns>
		protected abstract IExpressionValue ReadValue(IResultSet rs);

		/// <param name="src">object which contains the sub-query
		/// </param>
		///
		/// <returns> result of evaluating the sub-query.
		/// </returns>
		///
		protected IExpressionValue ExecuteSubQuery(QueryPartitioner src)
		{
			// A cached result skips the query entirely; Evaluate controls when the cache is
			// cleared.
			if (this.cachedValue != null)
				return this.cachedValue;

			QueryParameterCollection sub_q_param_list = new QueryParameterCollection();
			ParameterBag sql_parm_vals = CollectQueryParameters(sub_q_param_list);

			IResultSet rs = null;
			try
			{
				SqlQueryStatement sql_orgni_query = subQuery.GetQuery();
				rs = this.executor.ExecuteQuery(sql_orgni_query, sub_q_param_list, 0, src, sql_parm_vals);

				// A result set rejected by HasRows is reported with the rebuilt SQL text.
				if (! CheckResultSet(rs))
				{
					SqlBuilder bldr = SqlBuilder.CreateBuilder();
					String sqlForDebug = bldr.Build(sql_orgni_query);

					throw new Exception("Sub-query is wrong or not supported: " + sqlForDebug);
				}

				this.cachedValue = ReadResult(rs);

				return this.cachedValue;
			}
			finally
			{

				// The result set is closed on both the success and the failure path, after
				// ReadResult has consumed it.
				if (rs != null)
				{
					rs.Close();
				}
			}
		}

		/// <summary> Creates a column based on an SQL subselect query.</summary>
		///
		/// <returns> the column derived from the subselect.</returns>
		///
		/// <since>   5.0.12 </since>
		///
		protected abstract ExpressionNode CreateNode(SqlSubQueryExpression sqResult, string alias, IQueryChild value, ResultExecutor accessor, EvdeFen.Sql.IDataConnection cn);

		/// <summary> Constructs an instance of this object.</summary>
		///
		/// <since>   5.0.3  </since>
		///
		internal SubQueryNode(SqlSubQueryExpression sqResult, string finalAlias, IQueryChild fm, ResultExecutor accessor, EvdeFen.Sql.IDataConnection cn, bool inQueryEval)
			: base(sqResult, fm, finalAlias, finalAlias)
		{
			this.subQuery = sqResult;
			this.executor = accessor;
			this.connection = cn;
			this.alias = finalAlias;
			this.inQueryEvaluation = inQueryEval;
		}

		SqlSubQueryExpression subQuery;
		EvdeFen.Sql.IDataConnection connection;
		ResultExecutor executor;

		IExpressionValue cachedValue;
		readonly string alias;
		bool inQueryEvaluation;
		ParameterSource parameterSource;

		public string GetSql(QueryPartitioner sqlOrg)
		{
			string q = this.BuildSql(sqlOrg);
			return q;
		}

		private ParameterBag CollectQueryParameters(QueryParameterCollection new_stmt_params)
		{
			ParameterBag q = CollectParameters(subQuery.GetQuery(), new_stmt_params);
			return q;
		}

		private bool CheckResultSet(IResultSet rs)
		{
			bool rv = HasRows(rs);
			return rv;
		}

		private IExpressionValue ReadResult(IResultSet rs)
		{
			IExpressionValue rv =  (ReadValue(rs));
			return rv;
		}

	}

}
