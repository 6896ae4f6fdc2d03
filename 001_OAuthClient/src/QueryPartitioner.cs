/*
 * Sorts the parts of a query, such as criteria, formula columns, joins and order specs, into lists
 * by kind and remembers the lowest kind seen. LoadParts is the entry point: it files the items and
 * stores the result info. When a query is given, it also replaces the current statement with that
 * query's statement, while the original statement is kept. GetPartsOfKind and IsEmpty read the
 * filed lists.
 */
using EvdeFen.Sql;
using System;

namespace OAuthClient
{
  internal partial class QueryPartitioner
  {
    private SqlStatement statement;

    private SqlStatement currentStatement;

    /// <summary>
    /// Starts at Undefined and moves only to kinds that compare lower in the enum's order.
    /// </summary>
    private QueryPartitioner.QueryPartKind lowestKind = QueryPartitioner.QueryPartKind.Undefined;

    private CacheDictionary<QueryPartitioner.QueryPartKind, ParameterList<object>> parts = new CacheDictionary<QueryPartitioner.QueryPartKind, ParameterList<object>>();

    private ResultInfo resultInfo = ResultInfo.None;

    public QueryPartitioner(SqlStatement statement)
    {
      this.statement = statement;
      this.currentStatement = statement;
    }

    internal void LoadParts(ParameterList<object> items, SQLQuery query, ResultInfo info)
    {
      this.AddParts(items);
      this.resultInfo = info;
      bool flag = query != null;
      if (flag)
      {
        this.currentStatement = query.GetQuery().GetStatement();
      }
    }

    private void AddParts(ParameterList<object> items)
    {
      // A null list adds nothing and leaves lowestKind unchanged.
      bool flag = items == null;
      if (!flag)
      {
        using (ItemEnumerator<object> enumerator = items.GetItems())
        {
          while (enumerator.MoveNext())
          {
            object obj = enumerator.get_Current();
            // Unrecognised part types are filed under Undefined rather than rejected.
            QueryPartitioner.QueryPartKind kind = this.GetKind(obj);
            ParameterList<object> list = this.GetPartsOfKind(kind);
            bool flag2 = list == null;
            if (flag2)
            {
              list = new ParameterList<object>();
              this.parts.Put(kind, list);
            }
            list.Add(obj);
            bool flag3 = this.lowestKind.CompareTo(kind) > 0;
            if (flag3)
            {
              this.lowestKind = kind;
            }
          }
        }
      }
    }

    private QueryPartitioner.QueryPartKind GetKind(object part)
    {
      // SqlCriteria and SqlCondition both count as Where parts.
      bool flag = part is SqlCriteria || part is SqlCondition;
      QueryPartitioner.QueryPartKind result;
      if (flag)
      {
        result = QueryPartitioner.QueryPartKind.Where;
      }
      else
      {
        bool flag2 = part is SqlFormulaColumn;
        if (flag2)
        {
          result = QueryPartitioner.QueryPartKind.Column;
        }
        else
        {
          bool flag3 = part is SqlJoin;
          if (flag3)
          {
            result = QueryPartitioner.QueryPartKind.Join;
          }
          else
          {
            bool flag4 = part is SqlOrderSpec;
            if (flag4)
            {
              result = QueryPartitioner.QueryPartKind.OrderBy;
            }
            else
            {
              result = QueryPartitioner.QueryPartKind.Undefined;
            }
          }
        }
      }
      return result;
    }

    public bool IsEmpty()
    {
      // Counts kinds that have at least one part. A list is created only when a part is added, so
      // no empty lists exist.
      bool result = this.parts.Count() == 0;
      return result;
    }

    public ParameterList<object> GetPartsOfKind(QueryPartitioner.QueryPartKind kind)
    {
      // Null, not an empty list, when nothing of that kind was loaded.
      ParameterList<object> result = this.parts.ContainsKey(kind) ? this.parts.Get(kind) : null;
      return result;
    }

    public ResultInfo GetResultInfo()
    {
      ResultInfo result = this.resultInfo;
      return result;
    }
  }
}
