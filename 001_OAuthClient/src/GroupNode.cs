using System;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary> A group definition node.</summary>
	internal sealed class GroupNode : NamedNode, IQueryChild, IValueBindable
	{
		public GroupNode(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression> c, EvdeFen.Sql.SqlCollection<SqlOrderSpec> orderCols)
				: base("GROUP", null)
		{
			// An empty GROUP BY list counts as not grouped.
			this.grouped = c != null && c.Size() > 0;

			if (orderCols != null && orderCols.Size() > 0)
			{
				orderSpecs = new EvdeFen.Sql.SqlCollection<SqlOrderSpec>();
				using (EvdeFen.Sql.SqlCollectionEnum<EvdeFen.Sql.SqlOrderSpec> what_is_this_enum = orderCols.GetEnumerator())
				{
					while (what_is_this_enum.MoveNext())
					{
						EvdeFen.Sql.SqlOrderSpec s = what_is_this_enum.Current;
						orderSpecs.Add(s);
					}
				}
			}
			// HasOrderBy is true only when the constructor has copied at least one order spec.
			if (HasOrderBy())
			{
				using (EvdeFen.Sql.SqlCollectionEnum<EvdeFen.Sql.SqlOrderSpec> e = orderSpecs.GetEnumerator())
				{
					while (e.MoveNext())
					{
						EvdeFen.Sql.SqlOrderSpec f = e.Current;
						RegisterGroupKey(f);
					}
				}
			}
			if (grouped)
			{
				using (EvdeFen.Sql.SqlCollectionEnum<EvdeFen.Sql.SqlExpression> countAll_s_enum = c.GetEnumerator())
				{
					while (countAll_s_enum.MoveNext())
					{
						EvdeFen.Sql.SqlExpression s = countAll_s_enum.Current;
						RegisterGroupKey(s);
					}
				}
			}
			key = new ExpressionKey(this.GetName2(), this, grouped, null);
		}

		public SqlCollection<EvdeFen.Sql.SqlOrderSpec> GetOrderSpecs()
		{
			SqlCollection<EvdeFen.Sql.SqlOrderSpec> rv = orderSpecs;
			return rv;
		}

		/// <summary> Describes the columns this column uses.</summary>
		///
		/// <returns> the columns.</returns>
		///
		/// <since>   5.0.3  </since>
		///
		public override ParameterList<INodeContainer> GetChildren()
		{
			ParameterList<INodeContainer> rv = key.GetChildren();
			return rv;
		}

		/// <summary> Returns no ColumnInfo object.</summary>
		///
		/// <returns> null.</returns>
		///
		/// <since>   5.0.3  </since>
		///
		protected override EvdeFen.Sql.ColumnInfo NoColumnInfo()
		{
			EvdeFen.Sql.ColumnInfo rv = null;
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
		public override void ReplaceChild(INodeContainer oldColumn, INodeContainer newColumn)
		{
			key.ReplaceChild(oldColumn, newColumn);
			// The sort spec moves to the replacement column, so a later RemoveOrderNode finds it
			// under the new key.
			if (oldColumn != null && orderMap != null && orderMap.ContainsKey(oldColumn))
			{
				SqlOrderSpec a = orderMap.GetValue(oldColumn);
				orderMap.RemoveKey(oldColumn);
				orderMap.Put(newColumn, a);
			}
		}

		/// <summary> Evaluates all expressions. This is the initial call.</summary>
		///
		/// <param name="evaluator">the evaluator.</param>
		///
		/// <since>   5.0.1  </since>
		///
		public override void Bind(BindingContext evaluator)
		{
			if (HasOrderBy())
			{
				int[] rv = new int[orderSpecs.Size()];
				int j = 0;
				using (EvdeFen.Sql.SqlCollectionEnum<EvdeFen.Sql.SqlOrderSpec> what_is_this_enum = orderSpecs.GetEnumerator())
				{
					while (what_is_this_enum.MoveNext())
					{
						EvdeFen.Sql.SqlOrderSpec spec = what_is_this_enum.Current;
						// DESC gives -1 and anything else 1, in the order of the specs; e.g. "a
						// DESC, b" gives {-1, 1}.
						rv[j++] = ((EvdeFen.Sql.SortOrder)spec.GetOrder()).Equals(EvdeFen.Sql.SortOrder.Desc) ? -1 : 1;
					}
				}

				key.SetSortDirections(rv);

			}
			key.Bind(evaluator);
		}

		/// <summary> Gets the initial value.</summary>
		/// <param name="dr">row in the first data source.
		/// </param>
		/// <returns> the initial value.</returns>
		/// <since>   5.0.10 </since>
		public override IExpressionValue Evaluate(RowContext dr)
		{
			IExpressionValue value = key.Evaluate(dr);
			return value;
		}

		/// <summary> Gets the value.</summary>
		///
		/// <returns> the value.</returns>
		///
		/// <since>   5.0.1  </since>
		///
		public override IExpressionValue GetRowValue(RowContext dr)
		{
			IExpressionValue value = key.ComputeValue(dr, false);
			return value;
		}

		/// <summary> Indicates whether this column was given as an expression.</summary>
		///
		/// <returns> true if this column was given in an expression form.</returns>
		///
		/// <since>   5.0.1  </since>
		///
		public override bool HasExpression()
		{
			bool rv = key.HasExpression();
			return rv;
		}

		/// <summary> Indicates whether grouping columns were given.</summary>
		///
		/// <returns> true if grouping columns were given.</returns>
		public override bool HasGroupBy()
		{
			bool rv = grouped;
			return rv;
		}

		/// <summary> Indicates whether order specifications were given.</summary>
		///
		/// <returns> true if order specifications were given.</returns>
		public override bool HasOrderBy()
		{
			bool rv = orderSpecs != null;
			return rv;
		}

		/// <summary> Gets this column's alias.</summary>
		///
		/// <returns> null.</returns>
		public override string GetColumnAlias()
		{
			string rv = null;
			return rv;
		}

		/// <summary> Returns the table alias.</summary>
		///
		/// <returns> null.</returns>
		///
		/// <since>   5.0.7  </since>
		///
		public override string GetTableAlias()
		{
			return null;
		}

		/// <summary> Gets the group index.</summary>
		///
		/// <returns> the largest integer.</returns>
		public override int GetGroupIndex()
		{
			// Reports the largest value so this node falls after every real column index.
			int position = int.MaxValue;
			return position;
		}

		/// <summary> Gets the level.</summary>
		///
		/// <returns> the largest integer.</returns>
		public override int GetParentIndex()
		{
			int rv = int.MaxValue;
			return rv;
		}

		/// <summary> Moves the key entry that the given column or one of its ancestors
		/// matches to the front.</summary>
		/// <param name="x">the column.</param>
		internal void PromoteKey(ComparisonCondition x)
		{
			if (key == null)
				return;

			// For each key entry, walks from x up through its ancestors. The top of the chain,
			// which has no parent, is never compared, and only the first matching entry moves to
			// the front.
			for (int i = 0; i < key.Size(); i++)
			{
				IExpressionValue where = this.key.GetItem(i);
				IQueryChild o = (IQueryChild)x;
				while (o.GetParent() != null)
				{
					if (where == o)
					{
						IExpressionValue paramObj = this.key.GetItem(i);
						this.key.RemoveAt(i);
						this.key.InsertAt(0, paramObj);
						return;
					}
					o = (IQueryChild)o.GetParent();
				}
			}
		}

		/// <summary> Gets the nodes of the grouping key.</summary>
		///
		/// <returns> list of supports.</returns>
		///
		/// <since>   5.3.0  </since>
		///
		public override IQueryChild[] GetNodeArray()
		{
			IQueryChild[] rv = key.GetNodeArray();
			return rv;
		}

		public void RemoveOrderNode(ComparisonCondition column)
		{
			if (!(HasOrderBy() && orderMap != null))
				return;

			// Finds the column directly below the root; the order spec is removed only when that
			// root is a GroupNode.
			IQueryChild topColumn = column;
			IQueryChild cO = topColumn;
			while (cO.GetParent() != null)
			{
				topColumn = cO;
				cO = (cO.GetParent());
			}
			if (cO is GroupNode)
			{
				if (orderMap.ContainsKey(topColumn))
				{
					EvdeFen.Sql.SqlOrderSpec sortSpc = orderMap.GetValue(topColumn);
					key.Remove(topColumn as INodeContainer);
					orderSpecs.Remove(sortSpc);
					if (orderSpecs.Size() == 0)
					{
						// Set to null so that HasOrderBy turns false once the last spec is gone.
						orderSpecs = null;
					}

                    this.RemoveOrderSpec(sortSpc);
				}
			}
		}


		public void SetOrderMap(CacheDictionary<IQueryChild, EvdeFen.Sql.SqlOrderSpec> x)
		{
			this.orderMap = x;
		}

		// =============================================================================
		// Fields
		// =============================================================================

		/// <summary> The grouping key.</summary>
		ExpressionKey key;

		/// <summary> Whether grouping columns were given.</summary>
		bool grouped;

		/// <summary> The order specifications.</summary>
		SqlCollection<EvdeFen.Sql.SqlOrderSpec> orderSpecs;

		CacheDictionary<IQueryChild, EvdeFen.Sql.SqlOrderSpec> orderMap;
	}
}
