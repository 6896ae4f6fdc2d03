/*
 * Base for execution-tree nodes that pair a statement with a connection context and hold child
 * nodes. VisitChildren sends the visitor into every child before handing this node to the visitor,
 * so children are processed first. PropagateApply likewise descends first, raising the level by
 * one per depth, then calls the node's own ApplyAt. ReportTables passes the node's tables, by
 * default only the statement's table if there is one, to the binding context along with the
 * CountChain count.
 */
using EvdeFen.Sql;
using System;

namespace OAuthClient
{
  internal abstract class ExecutionNode<TConnection> : TxU<TConnection>
  {
    private ParameterList<TxN<TConnection>> children;

    private SqlStatement statement;

    private TConnection context;

    /// <summary>
    /// Called by PropagateApply after all descendants are handled. It receives the starting level
    /// plus this node's depth below the node where propagation began.
    /// </summary>
    protected abstract void ApplyAt(int level, BindingContext bindingContext);

    protected ExecutionNode(TConnection context, SqlStatement statement, TxN<TConnection> parent) : base(parent)
    {
      this.children = new ParameterList<TxN<TConnection>>();
      this.statement = statement;
      this.context = context;
    }

    private SqlTable GetMainTable()
    {
      SqlTable result = this.GetTableOf(this.GetStatement());
      return result;
    }

    protected TConnection GetContext()
    {
      TConnection context = this.context;
      return context;
    }

    public ParameterList<TxN<TConnection>> GetChildren()
    {
      ParameterList<TxN<TConnection>> children = this.children;
      return children;
    }

    public SqlStatement GetStatement()
    {
      SqlStatement statement = this.statement;
      return statement;
    }

    /// <summary>
    /// Counts how many OS() steps lead from this node to null; a node whose OS() is null gives 0.
    /// </summary>
    protected int CountChain()
    {
      int num = 0;
      TxN<TConnection> node = this.OS();
      while (node != null)
      {
        node = node.OS();
        num++;
      }
      int result = num;
      return result;
    }

    protected void ResetChildren()
    {
      try
      {
        // Any exception from ClearChildList, including one from an override, is discarded, so
        // ResetChildren never throws.
        this.ClearChildList(this.children);
      }
      catch (Exception)
      {
      }
    }

    protected virtual void ClearChildList(ParameterList<TxN<TConnection>> list)
    {
      list.Clear();
    }

    protected override void VisitChildren<TResult>(TTN<TResult, TConnection> visitor)
    {
      using (ItemEnumerator<TxN<TConnection>> enumerator = this.GetChildren().GetItems())
      {
        while (enumerator.MoveNext())
        {
          TxN<TConnection> child = enumerator.get_Current();
          child.JV<TResult>(visitor);
        }
      }
      visitor.iV(this, this.GetContext());
    }

    public void ReportTables(BindingContext bindingContext)
    {
      ParameterList<SqlTable> tables = this.GetTables(bindingContext, this.GetStatement());
      bindingContext.iJ(this.CountChain(), tables);
    }

    public void PropagateApply(int level, BindingContext bindingContext)
    {
      using (ItemEnumerator<TxN<TConnection>> enumerator = this.GetChildren().GetItems())
      {
        while (enumerator.MoveNext())
        {
          TxN<TConnection> child = enumerator.get_Current();
          // Children of other types are skipped, so their subtrees receive no ApplyAt calls from
          // here.
          bool flag = !(child is ExecutionNode<TConnection>);
          if (!flag)
          {
            ((ExecutionNode<TConnection>)child).PropagateApply(level + 1, bindingContext);
          }
        }
      }
      this.ApplyAt(level, bindingContext);
    }

    /// <summary>
    /// Returns an empty list rather than null when GetTableOf yields no table.
    /// </summary>
    protected virtual ParameterList<SqlTable> GetTables(BindingContext bindingContext, SqlStatement statement)
    {
      ParameterList<SqlTable> result = new ParameterList<SqlTable>();
      SqlTable table = this.GetMainTable();
      bool flag = table != null;
      if (flag)
      {
        result.Add(table);
      }
      return result;
    }

    protected virtual SqlTable GetTableOf(SqlStatement statement)
    {
      SqlTable result = statement.GetTable();
      return result;
    }
  }
}
