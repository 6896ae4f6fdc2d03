using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>
	/// A WHERE fragment that may also carry a known truth value. The three static instances have no
	/// SQL.
	/// </summary>
	internal class SqlCondition2
	{
		public static SqlCondition2 ConstantTrue = new SqlCondition2(null, true);

		public static SqlCondition2 ConstantFalse = new SqlCondition2(null, false);

		public static SqlCondition2 Unconstrained = new SqlCondition2(null);

		private string sql;

		private bool? truthValue;

		public SqlCondition2(string sql)
			: this(sql, default(bool?))
		{
		}

		/// <summary>
		/// A null truthValue means the result is not known ahead of time.
		/// </summary>
		public SqlCondition2(string sql, bool? truthValue)
		{
			this.sql = sql;
			this.truthValue = truthValue;
		}

		public string GetSql()
		{
			return sql;
		}

		/// <summary>
		/// The truth values short-circuit first. For AND, a true side returns the other side and a
		/// false side returns ConstantFalse; OR is the mirror image. Otherwise both SQL texts are
		/// needed. Example: "a=1" OR "b=2" gives "(a=1 OR b=2)". If either side lacks SQL, the
		/// result is Unconstrained.
		/// </summary>
		public SqlCondition2 CombineWith(SqlCondition2 other, SqlLogicalOperator op)
		{
			if (op == SqlLogicalOperator.And)
			{
				if (Equals(ConstantTrue))
				{
					return other;
				}
				if (other.Equals(ConstantTrue))
				{
					return this;
				}
				if (Equals(ConstantFalse) || other.Equals(ConstantFalse))
				{
					return ConstantFalse;
				}
			}
			else
			{
				if (Equals(ConstantFalse))
				{
					return other;
				}
				if (other.Equals(ConstantFalse))
				{
					return this;
				}
				if (Equals(ConstantTrue) || other.Equals(ConstantTrue))
				{
					return ConstantTrue;
				}
			}
			if (sql != null && other.sql != null)
			{
				string text = ((op == SqlLogicalOperator.Or) ? "OR" : "AND");
				return new SqlCondition2("(" + sql + " " + text + " " + other.sql + ")");
			}
			return Unconstrained;
		}

		public SqlCondition2 Negate()
		{
			// The SQL is negated whenever there is some, and a known truth value is inverted along
			// with it.
			string text = ((sql != null) ? ("NOT (" + sql + ")") : null);
			if (Equals(ConstantTrue))
			{
				return (text != null) ? new SqlCondition2(text, false) : ConstantFalse;
			}
			if (Equals(ConstantFalse))
			{
				return (text != null) ? new SqlCondition2(text, true) : ConstantTrue;
			}
			if (sql != null)
			{
				return new SqlCondition2(text);
			}
			return Unconstrained;
		}

		/// <summary>
		/// Only truthValue is compared, and sql is ignored. So any condition with no truth value
		/// equals Unconstrained, and any condition with a true value equals ConstantTrue.
		/// </summary>
		public override bool Equals(object obj)
		{
			if (obj is SqlCondition2)
			{
				bool? truth = truthValue;
				bool? otherTruth = ((SqlCondition2)obj).truthValue;
				return truth.GetValueOrDefault() == otherTruth.GetValueOrDefault() && truth.HasValue == otherTruth.HasValue;
			}
			return false;
		}
	}
}
