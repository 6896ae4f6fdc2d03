/*
 * A sorted set of expression values that can itself stand as an expression value;
 * InListSubQueryExpression uses it to collect subquery results. NullSafeComparer sorts nulls
 * first. In text mode, every non-null value is stored and looked up as its read-formatted string,
 * so values that format alike count as one.
 */
using EvdeFen.Sql;
using System;
using System.Collections.Generic;

namespace OAuthClient
{
  internal sealed class ValueSet : ComparerSortedStore<IExpressionValue, object>, IExpressionValue
  {
    /// <summary>
    /// Shared dummy stored under every key; only the keys carry meaning.
    /// </summary>
    private static object placeholder = new object();

    private bool compareAsText;

    public ValueSet(bool compareAsText) : base(new ValueSet.NullSafeComparer())
    {
      this.compareAsText = compareAsText;
    }

    public void AddValue(IExpressionValue value)
    {
      bool flag = !this.ContainsValue(value);
      if (flag)
      {
        if (this.compareAsText && !value.IsNull())
        {
          value = new TypedValue(QueryExecutor.GetFormatter(false).Format(value.GetValue()));
        }
        this.Replace(value, ValueSet.placeholder);
      }
    }

    public bool ContainsValue(IExpressionValue value)
    {
      bool flag = this.compareAsText && !value.IsNull();
      if (flag)
      {
        value = new TypedValue(QueryExecutor.GetFormatter(false).Format(value.GetValue()));
      }
      bool result = this.ContainsKey(value);
      return result;
    }

    public object GetValue()
    {
      object result = null;
      return result;
    }

    public void SetData(object data)
    {
    }

    public void SetTag(object tag)
    {
    }

    /// <summary>
    /// An empty set counts as null.
    /// </summary>
    public bool IsNull()
    {
      bool result = this.KeyCount() == 0;
      return result;
    }

    public int CompareTo(IExpressionValue other)
    {
      int result = 0;
      return result;
    }

    public int GetIndex()
    {
      int n = Defaults.xm.h.N();
      return n;
    }

    public int GetMarker()
    {
      int result = -99;
      return result;
    }

    public sealed class NullSafeComparer : IComparer<IExpressionValue>
    {
      public int Compare(IExpressionValue x, IExpressionValue y)
      {
        // A null sorts below any non-null value, and two nulls are equal. Comparing null with 5
        // gives -2147483647, and 5 with null gives 2147483647.
        int result = x.IsNull() ? (y.IsNull() ? 0 : -2147483647) : (y.IsNull() ? 2147483647 : x.CompareTo(y));
        return result;
      }
    }
  }
}
