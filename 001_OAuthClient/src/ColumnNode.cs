using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary> <p>A regular SQL query column.</p> </summary>
	internal class ColumnNode : ExpressionNode
	{

		/// <summary> Constructs an instance of this object based on the specified column and
		///	associated information.</summary>
		/// <param name="column">the column to evaluate.</param>
		/// <param name="fm">the format or query object.</param>
		/// <param name="t">the table the column is in.</param>
		///
		/// <since>   5.0.7  </since>
		///
		public ColumnNode(EvdeFen.Sql.SqlColumn column, IQueryChild fm, EvdeFen.Sql.SqlTable t) 
			: this(
				column,
				column.GetValueExpr(),
				column.GetColumnName(),
				t,
				column.GetAlias(),
				null,
				fm)
		{
			// A column whose metadata marks it ISPSEUDOCOLUMN is flagged at construction, before
			// Bind sees it.
			EvdeFen.Sql.SqlColumnMeta meta = column.GetMetadata();
			if (meta != null)
			{
				EvdeFen.Sql.ColumnInfo info = meta.GetInfo();
				if (info != null)
				{
					SetPseudoColumn(AliasHelper.Matches(info.GetExtraInfo("ISPSEUDOCOLUMN"), "true"));
				}
			}

		}

		/// <summary> Copy constructor.</summary>
		/// <param name="column">the original column.</param>
		///
		/// <since>   5.0.2  </since>
		///
		protected ColumnNode(ComparisonCondition column)
			: this(
				column.GetSourceExpression(),
				column.GetExpression(),
				column.GetColumnName(),
				column.GetTable(),
				column.GetColumnAlias(),
				column.GetTableAlias(),
				column.GetParent())
		{
			// SetParentIndex forwards to the parent when one exists, so the copy's own level may
			// stay -1.
			this.SetGroupIndex(column.GetGroupIndex());
			this.SetParentIndex(column.GetParentIndex());
			this.SetPseudoColumn(column.IsPseudoColumn());
		}

		/// <summary> Constructs an instance of this object.</summary>
		///
		/// <param name="org_expr">the unevaluated source expression.</param>
		/// <param name="valueExpr">this column's value expression.</param>
		/// <param name="columnName">this column's name.</param>
		/// <param name="table">the SqlTable this column comes from.</param>
		/// <param name="columnAlias">this column's alias (as returned by the relational source).</param>
		/// <param name="tableAlias">the table alias (as returned by the relational
		/// source).</param>
		/// <param name="fm">the format or query object.</param>
		///
		/// <since>   5.0.7  </since>
		///
		protected ColumnNode(EvdeFen.Sql.SqlExpression org_expr, EvdeFen.Sql.SqlExpression valueExpr, string columnName, EvdeFen.Sql.SqlTable table, string columnAlias, string tableAlias, IQueryChild fm)
			: base(org_expr, valueExpr, columnName, table, columnAlias, tableAlias, fm)
		{
		}

		// =============================================================================
		// Implementation Methods
		// =============================================================================

		public override void CopyFrom(ComparisonCondition o)
		{
			// Sub-select sources are skipped; only plain columns are retargeted to the other
			// node's name, table and owner.
			if (!o.IsSelect())
			{
				// Same owner means the column is being renamed in place, so the old name and table
				// are recorded first.
				if (this.GetOwnerId() == o.GetOwnerId())
				{
					ColumnTracker.Track(GetColumnName(), GetTable());
				}
				this.SetOwnerId(o.GetOwnerId());
				this.SetColumnName(o.GetColumnName());
				this.SetTable(o.GetTable());
			}
		}

		/// <summary> Creates a copy of this column.</summary>
		///
		/// <since>   5.0.12 </since>
		protected override ExpressionNode CreateClone()
		{
			return new ColumnNode(this);
		}

		/// <summary> Gets a string representation of this SQL result set column.</summary>
		///
		/// <returns> a string representation of the column.</returns>
		public override System.String ToString()
		{
			return "<" + GetColumnName() + ":" + GetTable() + ":" + this.GetTableAlias() + ">";
		}

		/// <summary> Appends the bracketed table alias and column name.</summary>
		///
		/// <param name="en">the builder.</param>
		///
		/// <returns> the builder.</returns>
		public override SchemaXmlBuilder AppendSql(SchemaXmlBuilder en)
		{
			// Gives "[alias].[name]", or "[name]" alone when there is no table alias.
			if (! AliasHelper.IsEmpty(this.GetTableAlias()))
			{
				en = AppendBracketed(en, this.GetTableAlias()).Append(".");
			}
			return AppendBracketed(en, GetColumnName());
		}

		public static SchemaXmlBuilder AppendBracketed(SchemaXmlBuilder en, string x)
		{
			// Existing brackets are removed first so that "[x]" does not become "[[x]]".
			x = Enclosure.Unwrap(x, "[", "]");
			en.Append("[");
			en.Append(x);
			en.Append("]");
			return en;
		}



	}
}
