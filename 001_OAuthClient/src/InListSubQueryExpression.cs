/*
 * Runs a subquery and turns its single column into SQL text of the form IN ('v1', 'v2'). ReadValue
 * gathers the column's non-null values into a ValueSet. BuildSql then renders that set's keys in
 * its sorted order, quoting each one.
 */
using EvdeFen.Sql;
using System;
using System.Collections.Generic;

namespace OAuthClient
{
  internal class InListSubQueryExpression : SubQueryNode
  {
    internal InListSubQueryExpression(SqlSubQueryExpression expression, string name, IQueryChild parent, ResultExecutor executor, IDataConnection connection) : base(expression, name, parent, executor, connection, true)
    {
    }

    protected override ExpressionNode CreateNode(SqlSubQueryExpression expression, string name, IQueryChild parent, ResultExecutor executor, IDataConnection connection)
    {
      ExpressionNode result = new InListSubQueryExpression(expression, name, parent, executor, connection);
      return result;
    }

    /// <summary>
    /// Accepts the result only when it has exactly one column; the row count is not checked.
    /// </summary>
    protected override bool HasRows(IResultSet resultSet)
    {
      bool result = resultSet.GetColumnCount() == 1;
      return result;
    }

    protected override IExpressionValue ReadValue(IResultSet resultSet)
    {
      ColumnInfo[] columns = resultSet.GetMetadata();
      int dataType = columns[0].GetDataType();
      // Data type 16 makes the set compare values by their formatted text.
      bool compareAsText = dataType == 16;
      ValueSet values = new ValueSet(compareAsText);
      // Null values are skipped, so a column containing only nulls yields an empty set.
      while (resultSet.Next())
      {
        object value = resultSet.GetValue(0);
        bool flag = value != null;
        if (flag)
        {
          values.AddValue(new TypedValue(value, dataType));
        }
      }
      return values;
    }

    protected override string BuildSql(QueryPartitioner partitioner)
    {
      ValueSet values = (ValueSet)this.ExecuteSubQuery(partitioner);
      // An empty set gives null rather than an empty IN ().
      bool flag = values.KeyCount() == 0;
      string result;
      if (flag)
      {
        result = null;
      }
      else
      {
        SchemaXmlBuilder builder = new SchemaXmlBuilder();
        builder.Append("IN (");
        bool flag2 = false;
        using (SortedDictionary<IExpressionValue, object>.KeyCollection.Enumerator enumerator = values.Keys.GetEnumerator())
        {
          while (enumerator.MoveNext())
          {
            IExpressionValue value = enumerator.Current;
            bool flag3 = value.IsNull();
            if (flag3)
            {
            }
            else
            {
              bool flag4 = flag2;
              if (flag4)
              {
                builder.Append(", ");
              }
              // Each value is formatted with the read formatter, has its quotes doubled and is
              // wrapped in quotes. For example, the values 5 and it's become IN ('5', 'it''s').
              builder.Append("'").Append(InListSubQueryExpression.EscapeLiteral(QueryExecutor.GetFormatter(false).Format(value.GetValue()))).Append("'");
              flag2 = true;
            }
          }
        }
        // If every key was null, no item was written, so null is returned instead of a bare IN (.
        bool flag5 = !flag2;
        if (flag5)
        {
          result = null;
        }
        else
        {
          builder.Append(")");
          result = builder.ToString();
        }
      }
      return result;
    }

    private static string EscapeLiteral(object value)
    {
      return (value == null) ? null : value.ToString().Replace("'", "''");
    }
  }
}
