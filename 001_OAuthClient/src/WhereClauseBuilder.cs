/*
 * Builds the WHERE, ORDER BY, LIMIT and OFFSET text for tables from query nodes, and records join
 * criteria and literal parameters along the way. PrepareJoinCriteria fills criteriaStore once per
 * instance, and GetJoinCriteria reads from it. BuildWhereAndLimit rebuilds tableConditions, which
 * IsTableHandled reads. The pushability checks it runs file literal parameters by upper-case table
 * alias for GetParameters. LIMIT and OFFSET are emitted only when the partitioner reports a
 * partial result for a single table and every child can be pushed.
 */
using EvdeFen.Sql;

namespace OAuthClient
{
	internal class WhereClauseBuilder
	{
		private int limit;

		private int offset;

		private QueryPartitioner partitioner;

		private ICriteriaStore criteriaStore = new JoinCriteriaStore();

		/// <summary>
		/// This makes PrepareJoinCriteria run only once. Later calls return at once, even if their
		/// arguments differ.
		/// </summary>
		private bool prepared = false;

		private LookupTable<SqlTable, SqlCondition2> tableConditions = new LookupTable<SqlTable, SqlCondition2>();

		private LookupTable<string, QueryParameterCollection> parametersByTable = new LookupTable<string, QueryParameterCollection>();

		public WhereClauseBuilder(int limit, int offset, QueryPartitioner partitioner)
		{
			this.limit = limit;
			this.offset = offset;
			this.partitioner = partitioner;
		}

		private bool IsEqualComparison(ComparisonType type)
		{
			return type.Equals(ComparisonType.EQUAL);
		}

		private bool IsAndOperator(SqlLogicalOperator op)
		{
			return op.Equals(SqlLogicalOperator.And);
		}

		/// <summary>
		/// pushLimit starts true only for a partial result over one table. Any child that cannot be
		/// pushed turns it off. Once off, limit and offset are set to -1 in the fields themselves,
		/// so every later build of this instance also omits them.
		/// </summary>
		private void CollectConditions(ItemList2<IQueryChild> children, ItemList2<SqlTable> tables, LookupTable<SqlTable, SqlCondition2> conditions, LookupTable<SqlTable, string> orderBys)
		{
			SqlBuilder sqlBuilder = SqlBuilder.CreateBuilder();
			bool flag = partitioner != null && partitioner.GetResultInfo() == ResultInfo.Partial;
			bool singleTable = tables.Count() == 1;
			bool pushLimit = flag && singleTable;
			for (int num = 0; num < children.Count(); num++)
			{
				IQueryChild child = children.Get(num);
				// Children matching JO, Jn, JJ or JK cannot be pushed, so they only disable the
				// limit.
				if (child.JO() || child.Jn() || child.JJ() || child.JK())
				{
					pushLimit = false;
				}
				else if (singleTable && flag && child.Jc())
				{
					// Only one table can reach this branch, so the loop runs once per child. A
					// pushed ORDER BY child is removed from the caller's list, and num is stepped
					// back so the next child is not skipped.
					using (ItemEnumerator<SqlTable> tMx2 = tables.GetItems())
					{
						while (tMx2.MoveNext())
						{
							SqlTable current2 = tMx2.get_Current();
							string text = BuildOrderBy(child, current2, sqlBuilder);
							if (text != null)
							{
								orderBys.Put(current2, text);
								children.RemoveAt(num--);
							}
							else
							{
								pushLimit = false;
							}
						}
					}
				}
				else if (child.Jx())
				{
					using (ItemEnumerator<SqlTable> tMx3 = tables.GetItems())
					{
						while (tMx3.MoveNext())
						{
							SqlTable current3 = tMx3.get_Current();
							SqlCondition2 condition = BuildCondition(child, current3, sqlBuilder);
							// A null result means the node gave no condition. Nothing is stored,
							// and the limit is left alone.
							if (condition == null)
							{
								continue;
							}
							// A condition is stored if it has SQL and differs from Unconstrained
							// under SqlCondition2.Equals, or if it is ConstantFalse. Anything
							// else, such as the ConstantTrue returned for a join that cannot be
							// pushed, disables the LIMIT push.
							if (!condition.Equals(SqlCondition2.Unconstrained) && condition.GetSql() != null)
							{
								conditions.Put(current3, condition);
							}
							else if (condition.Equals(SqlCondition2.ConstantFalse))
							{
								conditions.Put(current3, condition);
							}
							else
							{
								pushLimit = false;
							}
						}
					}
				}
			}
			if (!pushLimit)
			{
				limit = -1;
				offset = -1;
			}
		}

		/// <summary>
		/// This is only called when partitioner is not null. Example: specs x ascending and y
		/// descending give " ORDER BY x,y DESC", with a leading space and no space after the comma.
		/// It returns null for an empty partitioner, a node that is not a GroupNode, a node that
		/// cannot be pushed, or an empty spec list.
		/// </summary>
		private string BuildOrderBy(IQueryChild node, SqlTable table, SqlBuilder builder)
		{
			if (!partitioner.IsEmpty())
			{
				if (node is GroupNode)
				{
					if (IsPushable(node, table, false, GetParts(QueryPartitioner.QueryPartKind.ALLOW_ORDER_BY)))
					{
						SqlTextBuilder tMa = new SqlTextBuilder();
						SqlCollection<SqlOrderSpec> sqlCollection = ((GroupNode)node).GetOrderSpecs();
						if (sqlCollection != null && sqlCollection.Size() != 0)
						{
							tMa.Append(" ORDER BY ");
							bool flag = false;
							using (SqlCollectionEnum<SqlOrderSpec> sqlCollectionEnum = sqlCollection.GetEnumerator())
							{
								while (sqlCollectionEnum.MoveNext())
								{
									SqlOrderSpec current = sqlCollectionEnum.Current;
									if (flag)
									{
										tMa.Append(",");
									}
									flag = true;
									tMa.Append(builder.BuildExpr(current.GetExpr()));
									if (current.GetOrder().Equals(SortOrder.Desc))
									{
										tMa.Append(" DESC");
									}
								}
							}
							return tMa.ToString();
						}
						return null;
					}
				}
				return null;
			}
			return null;
		}

		/// <summary>
		/// Recurses through AND/OR and NOT nodes down to join conditions. A join that cannot be
		/// pushed becomes ConstantTrue, and null from either side of a logical node makes the whole
		/// node null.
		/// </summary>
		private SqlCondition2 BuildCondition(IQueryChild node, SqlTable table, SqlBuilder builder)
		{
			if (node is JoinCondition)
			{
				JoinCondition join = (JoinCondition)node;
				return IsPushable(node, table, false, GetParts(QueryPartitioner.QueryPartKind.ALLOW_WHERE_WITH_GROUP_BY)) ? join.k(partitioner) : SqlCondition2.ConstantTrue;
			}
			if (node is LogicalCondition)
			{
				LogicalCondition logical = (LogicalCondition)node;
				IQueryChild left = logical.U();
				SqlCondition2 leftCondition = BuildCondition(left, table, builder);
				if (leftCondition != null)
				{
					IQueryChild right = logical.o();
					SqlCondition2 rightCondition = BuildCondition(right, table, builder);
					if (rightCondition != null)
					{
						return leftCondition.CombineWith(rightCondition, logical.M());
					}
				}
			}
			else if (node is NotCondition)
			{
				NotCondition notCondition = (NotCondition)node;
				SqlCondition2 inner = BuildCondition(notCondition.GetChildren().Kt(0), table, builder);
				if (inner != null)
				{
					return inner.Negate();
				}
			}
			return null;
		}

		private ItemList2<object> GetParts(QueryPartitioner.QueryPartKind kind)
		{
			return partitioner != null ? partitioner.GetPartsOfKind(kind) : new ItemList2<object>();
		}

		/// <summary>
		/// Returns false as soon as KE rejects the node against the parts. A node whose Jh() list
		/// is not null passes only if every child passes, and an empty list passes. A leaf passes
		/// if Ji() holds or it is a comparison on this table's alias. Callers here pass false for
		/// requireServer, so IsPseudoColumn is never checked.
		/// </summary>
		private bool IsPushable(IQueryChild node, SqlTable table, bool requireServer, ItemList2<object> parts)
		{
			if (((IValueBindable)node).KE(parts))
			{
				return false;
			}
			ItemList2<INodeContainer> children = node.Jh();
			if (children != null)
			{
				using (ItemEnumerator<INodeContainer> tMx = children.GetItems())
				{
					while (tMx.MoveNext())
					{
						INodeContainer current = tMx.get_Current();
						if (!IsPushable(current, table, requireServer, parts))
						{
							return false;
						}
					}
				}
				return true;
			}
			if (node is ComparisonCondition)
			{
				ComparisonCondition comparison = (ComparisonCondition)node;
				// The literal's parameter is recorded before the alias test, so it is kept whether
				// or not this call returns true. A comparison checked more than once adds its
				// parameter once per check.
				if (comparison.IsLiteral())
				{
					SqlValueExpression sqlValueExpression = (SqlValueExpression)comparison.GetExpression();
					QueryParameter value = new QueryParameter(sqlValueExpression.GetParameterName(), sqlValueExpression.GetParameterDataType(), sqlValueExpression.GetParameterValue());
					string key = table.GetAlias().ToUpper();
					QueryParameterCollection queryParameterCollection;
					if (parametersByTable.ContainsKey(key))
					{
						queryParameterCollection = parametersByTable.Get(key);
					}
					else
					{
						queryParameterCollection = new QueryParameterCollection();
						parametersByTable.Put(key, queryParameterCollection);
					}
					queryParameterCollection.Add(value);
				}
			}
			return node.Ji() || (node is ComparisonCondition && AliasHelper.M(((ComparisonCondition)node).GetTable().GetAlias(), table.GetAlias()) && (!requireServer || ((ComparisonCondition)node).IsPseudoColumn()));
		}

		/// <summary>
		/// Returns false for any node that is neither a join nor a logical node. nonStrict becomes
		/// true below any operator other than AND and is passed down. A join that is not EQUAL, or
		/// sits below such an operator, is stored with an unflagged row list.
		/// </summary>
		private bool CollectJoinCriteria(IQueryChild node, ItemList2<SqlTable> tables, bool nonStrict)
		{
			if (node is JoinCondition)
			{
				bool strict = nonStrict || !IsEqualComparison(((JoinCondition)node).F());
				ItemList2<SqlTable> visitedTables = new ItemList2<SqlTable>();
				using (ItemEnumerator<SqlTable> tMx = tables.GetItems())
				{
					while (tMx.MoveNext())
					{
						// Each table is paired with the tables before it in the list, so a
						// criterion is only recorded against tables already visited.
						SqlTable current = tMx.get_Current();
						AddJoinCriterion((JoinCondition)node, current, visitedTables, strict);
						visitedTables.Add(current);
					}
				}
				return true;
			}
			if (node is LogicalCondition)
			{
				nonStrict = nonStrict || !IsAndOperator(((LogicalCondition)node).M());
				using (ItemEnumerator<INodeContainer> tMx2 = node.Jh().G())
				{
					while (tMx2.MoveNext())
					{
						IQueryChild child = tMx2.get_Current();
						CollectJoinCriteria(child, tables, nonStrict);
					}
				}
				return true;
			}
			return false;
		}

		/// <summary>
		/// The comparison on this table becomes the criterion, and the last one found wins. Every
		/// other operand must reference only earlier tables, or nothing is stored. Example: for
		/// tables A, B and the join A.x = B.y, table A stores nothing because B.y is not an earlier
		/// table, while table B stores B.y with the row list [A.x].
		/// </summary>
		private void AddJoinCriterion(JoinCondition join, SqlTable table, ItemList2<SqlTable> previousTables, bool strict)
		{
			FlaggedRowList trS = new FlaggedRowList(!strict);
			ComparisonCondition criterion = null;
			using (ItemEnumerator<INodeContainer> tMx = join.Jh().G())
			{
				while (tMx.MoveNext())
				{
					INodeContainer current = tMx.get_Current();
					if (current is ComparisonCondition && AliasHelper.M(((ExpressionNode)current).GetTable().GetAlias(), table.GetAlias()))
					{
						criterion = (ComparisonCondition)current;
						continue;
					}
					if (!ReferencesTables(current, previousTables))
					{
						return;
					}
					trS.Add(current);
				}
			}
			if (criterion != null)
			{
				criteriaStore.AddCriterion(table, criterion, trS, join.JJ());
			}
		}

		/// <summary>
		/// A leaf passes if Ji() holds or its table alias matches one of the tables. A leaf that is
		/// not an ExpressionNode fails. An inner node passes only if all its children pass, so an
		/// empty table list rejects every expression leaf that is not Ji().
		/// </summary>
		private bool ReferencesTables(IQueryChild node, ItemList2<SqlTable> tables)
		{
			ItemList2<INodeContainer> children = node.Jh();
			if (children == null || children.Count() == 0)
			{
				if (node.Ji())
				{
					return true;
				}
				if (!(node is ExpressionNode))
				{
					return false;
				}
				SqlTable nodeTable = ((ExpressionNode)node).GetTable();
				using (ItemEnumerator<SqlTable> tMx = tables.GetItems())
				{
					while (tMx.MoveNext())
					{
						SqlTable current = tMx.get_Current();
						if (AliasHelper.M(nodeTable.GetAlias(), current.GetAlias()))
						{
							return true;
						}
					}
				}
				return false;
			}
			using (ItemEnumerator<INodeContainer> tMx2 = children.GetItems())
			{
				while (tMx2.MoveNext())
				{
					INodeContainer current2 = tMx2.get_Current();
					if (!ReferencesTables(current2, tables))
					{
						return false;
					}
				}
			}
			return true;
		}

		public void PrepareJoinCriteria(ItemList2<IQueryChild> children, ItemList2<SqlTable> tables)
		{
			if (prepared)
			{
				return;
			}
			using (ItemEnumerator<IQueryChild> tMx = children.GetItems())
			{
				while (tMx.MoveNext())
				{
					IQueryChild current = tMx.get_Current();
					// A qualifying child that is not a join or logical node empties the whole
					// store and stops the scan. prepared is still set, so the store stays empty
					// for the life of this instance.
					if (!current.Jn() && !current.Jc() && current.Jx() && !current.JK() && !CollectJoinCriteria(current, tables, false))
					{
						criteriaStore.Clear();
						break;
					}
				}
			}
			prepared = true;
		}

		public ComparerSortedStore<ComparisonCondition, FlaggedRowList> GetJoinCriteria(ItemList2<IQueryChild> children, SqlTable table, int positionOffset)
		{
			return criteriaStore.GetCriteria(table, positionOffset);
		}

		/// <summary>
		/// The WHERE parts of all tables are joined with AND, and then the ORDER BY of the first
		/// table, LIMIT and OFFSET are appended. Example: "WHERE a=1 AND b=2 ORDER BY x DESC LIMIT
		/// 10 OFFSET 5". Index 0 is read, so at least one table is expected. Without a WHERE, the
		/// text starts with the space of the next part.
		/// </summary>
		public string BuildWhereAndLimit(ItemList2<IQueryChild> children, ItemList2<SqlTable> tables)
		{
			LookupTable<SqlTable, string> zU = new LookupTable<SqlTable, string>();
			tableConditions.Clear();
			CollectConditions(children, tables, tableConditions, zU);
			SqlTextBuilder tMa = new SqlTextBuilder();
			using (ItemEnumerator<SqlTable> tMx = tables.GetItems())
			{
				while (tMx.MoveNext())
				{
					SqlTable current = tMx.get_Current();
					SqlCondition2 val = (tableConditions.ContainsKey(current) ? tableConditions.Get(current) : null);
					string text = ((val != null && val.GetSql() != null) ? val.GetSql() : "");
					if (text.Length > 0)
					{
						tMa.Append((tMa.Length() == 0) ? "WHERE " : " AND ");
						tMa.Append(text);
					}
				}
			}
			SqlTable key = tables.Get(0);
			string text2 = (zU.ContainsKey(key) ? zU.Get(key) : "");
			if (text2.Length > 0)
			{
				tMa.Append(text2);
			}
			if (limit >= 0)
			{
				tMa.Append(" LIMIT ").Append(limit.ToString());
			}
			if (offset >= 0)
			{
				tMa.Append(" OFFSET ").Append(offset.ToString());
			}
			return tMa.ToString();
		}

		/// <summary>
		/// Aliases are upper-cased in the same way as when the parameters are recorded. It returns
		/// null for a table with no literal parameters.
		/// </summary>
		public QueryParameterCollection GetParameters(SqlTable table)
		{
			string key = table.GetAlias().ToUpper();
			return parametersByTable.ContainsKey(key) ? parametersByTable.Get(key) : null;
		}

		/// <summary>
		/// This reflects the last BuildWhereAndLimit call. It is true only when that call stored a
		/// condition whose truth value is false for this table.
		/// </summary>
		public bool IsTableHandled(SqlTable table)
		{
			SqlCondition2 val = (tableConditions.ContainsKey(table) ? tableConditions.Get(table) : null);
			return val != null && val.Equals(SqlCondition2.ConstantFalse);
		}
	}
}
