/*
 * Wraps a column list and reports whether the column at a given position has a non-empty
 * reference.
 */
using EvdeFen.Sql;

namespace OAuthClient
{
	class ColumnReferenceSet : ColumnInfoList
	{
		public ColumnReferenceSet(ColumnInfo[] Cols) : base(Cols)
		{
		}
		public bool HasColumnReference(int colpos)
		{
			string src = this.GetAt(colpos).GetReference();
			bool result = !StringHelper.IsNullOrEmpty(src);
			return result;
		}
	}
}
