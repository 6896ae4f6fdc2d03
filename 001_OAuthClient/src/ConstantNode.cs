using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary> <p>A constant-valued column.</p> </summary>
	internal class ConstantNode : ColumnNode
	{
		/// <summary> Constructs an instance of this object based on the specified SqlValue.</summary>
		///
		/// <param name="value">the column's value.</param>
		/// <param name="fm">the format or query object.</param>
		/// <param name="columnName">the column's name.</param>
		///
		/// <since>   5.0.2  </since>
		///
		internal ConstantNode(EvdeFen.Sql.SqlValueExpression value, IQueryChild fm, string columnName)
			: this(value, fm, columnName, columnName)
		{
		}

		/// <summary> Constructs an instance of this object based on the specified expression.</summary>
		///
		/// <param name="value">the column's value.</param>
		/// <param name="fm">the format or query object.</param>
		/// <param name="columnName">the column's name.</param>
		/// <param name="columnDisplayName">the column's display name.</param>
		///
		/// <since>   5.0.2  </since>
		///
		protected ConstantNode(EvdeFen.Sql.SqlExpression value, IQueryChild fm, string columnName, string columnDisplayName)
			: base(
				value,//orgExpr
				value,//value
				columnName,//name
				CONSTANT_TABLE,//table
				columnDisplayName,//alias
				ConstantMarker,//talias
				fm)
		{
		}

		/// <summary> Copy constructor.</summary>
		///
		/// <param name="column">the original column.</param>
		///
		/// <since>   5.0.7  </since>
		///
		private ConstantNode(ConstantNode column)
			: base(column)
		{
		}

		// =============================================================================
		// Constants
		// =============================================================================
		private static EvdeFen.Sql.SqlTable CONSTANT_TABLE =
			new EvdeFen.Sql.SqlTable(ConstantMarker);

		// =============================================================================
		// Implementation Methods
		// =============================================================================

		/// <summary> Creates a copy of this column.</summary>
		///
		/// <since>   5.0.10 </since>
		protected override ExpressionNode CreateClone()
		{
			return new ConstantNode(this);
		}

	}
}
