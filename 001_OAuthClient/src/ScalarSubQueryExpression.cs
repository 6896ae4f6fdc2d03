/*
 * Runs a subquery expected to give one value and returns that value typed by its column, or
 * ConstantValue.m when no row comes back.
 */
using EvdeFen.Sql;

namespace OAuthClient
{
  internal class ScalarSubQueryExpression : SubQueryNode
  {
    internal ScalarSubQueryExpression(SqlSubQueryExpression expression, string name, IQueryChild parent, ResultExecutor executor, IDataConnection connection) : base(expression, name, parent, executor, connection, true)
    {
    }

    protected override ExpressionNode CreateNode(SqlSubQueryExpression expression, string name, IQueryChild parent, ResultExecutor executor, IDataConnection connection)
    {
      ExpressionNode result = new ScalarSubQueryExpression(expression, name, parent, executor, connection);
      return result;
    }

    protected override bool HasRows(IResultSet resultSet)
    {
      // Accepted only with a single column and at most one affected row, so a count of 0 passes.
      bool result = resultSet.GetColumnCount() == 1 && resultSet.GetRowsAffected() <= 1;
      return result;
    }

    protected override IExpressionValue ReadValue(IResultSet resultSet)
    {
      IExpressionValue result = resultSet.Next() ? new TypedValue(resultSet.GetValue(0, resultSet.GetMetadata()[0].GetDataType())) : ConstantValue.m;
      return result;
    }
  }
}
