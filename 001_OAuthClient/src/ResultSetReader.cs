/*
 * Builds the result of a select or union statement and reads it forward through a paged cursor.
 * Execute creates the root execution node and runs a table-collecting visitor over it. It then
 * hands the parameters, partitioner and bag to the collected binding context and runs a
 * row-building visitor whose output becomes the result. Next advances within the current page and
 * requests the next page when it runs out. GetValue converts the value at the cursor to a
 * requested type.
 */
using EvdeFen.Sql;
using System;

namespace OAuthClient
{
  internal class ResultSetReader : IResultSet
  {
    private ZG result;

    private IDataConnection connection;

    private ResultExecutor executor;

    /// <summary>
    /// Cursor value before the first row; Absolute accepts only this position.
    /// </summary>
    public static int BeforeStart = -1;

    /// <summary>
    /// Index into the current page's rows, -1 before the first row.
    /// </summary>
    private int cursor = 0;

    /// <summary>
    /// True until the first page fetch, and set back to true by Reset; FetchNextPage passes its
    /// value to result.Jc.
    /// </summary>
    private bool firstPage = true;

    private QueryParameterCollection parameters;

    internal ResultSetReader(IDataConnection connection, ResultExecutor executor, QueryParameterCollection parameters)
    {
      this.connection = connection;
      this.executor = executor;
      this.parameters = parameters;
    }

    private TrH CreateTableCollector()
    {
      TrH result = new TrH(this.connection);
      return result;
    }

    private Trq CreateRowBuilder(BindingContext context, bool union)
    {
      Trq result = union ? new Trd(this.connection, this.executor, context) : new Trq(this.connection, this.executor, context);
      return result;
    }

    private Tra CreateSelectNode(SqlQueryStatement statement)
    {
      Tra result = new Tra(this.connection, this.executor, (SqlSelectStatement)statement, null);
      return result;
    }

    private TrE CreateUnionNode(SqlQueryStatement statement)
    {
      TrE result = new TrE(this.connection, this.executor, (SqlSelectUnionStatement)statement, null);
      return result;
    }

    private object GetRawValue(int column)
    {
      // Reads from the current page at the cursor; null when nothing has been executed or the
      // result was released.
      object result = (this.result == null) ? null : this.result.Oc().On().get_Item(this.cursor).Kt(column).GetValue();
      return result;
    }

    private void Prepare()
    {
    }

    private void Release()
    {
      bool flag = this.result != null;
      if (flag)
      {
        // The result goes through JO(true) and is then dropped, so later raw reads return null.
        this.result.JO(true);
      }
      this.result = null;
    }

    internal void Execute(SqlQueryStatement statement, QueryPartitioner partitioner, ParameterBag bag)
    {
      try
      {
        this.result = this.BuildResult(statement, this.parameters, partitioner, bag);
        this.Reset();
      }
      catch (Exception ex)
      {
        throw ex;
      }
    }

    protected virtual ZG BuildResult(SqlQueryStatement statement, QueryParameterCollection parameters, QueryPartitioner partitioner, ParameterBag bag)
    {
      ZG zG = null;
      this.Prepare();
      TrH collector = this.CreateTableCollector();
      ExecutionNode<IDataConnection> root = this.CreateRootNode(statement);
      // The collector must visit the tree first, because the row builder is constructed with the
      // collector's binding context after parameters are applied to it.
      root.JV<BindingContext>(collector);
      collector.nc().Z(parameters, partitioner, bag);
      // Union statements get the Trd builder; all others get Trq.
      Trq builder = this.CreateRowBuilder(collector.nc(), statement is SqlSelectUnionStatement);
      root.JV<ZG>(builder);
      zG = builder.nc();
      return zG;
    }

    private ExecutionNode<IDataConnection> CreateRootNode(SqlQueryStatement statement)
    {
      ExecutionNode<IDataConnection> result = (statement is SqlSelectUnionStatement) ? this.CreateUnionNode(statement) : this.CreateSelectNode(statement);
      return result;
    }

    private bool Reset()
    {
      bool result;
      bool flag = this.result == null;
      if (flag)
      {
        result = false;
      }
      else
      {
        this.cursor = ResultSetReader.BeforeStart;
        this.firstPage = true;
        result = true;
      }
      return result;
    }

    private int GetRowCount()
    {
      Zd page = (this.result == null) ? null : this.result.Oc();
      int result = (page == null) ? 0 : page.On().get_Count();
      return result;
    }

    private bool FetchNextPage()
    {
      // The cursor goes to 0, not -1, because Next has already used up its advance, so the new
      // page's first row is current on return.
      this.cursor = ResultSetReader.BeforeStart + 1;
      // Jc receives true only on the first fetch after Execute or Reset.
      bool flag = this.firstPage;
      this.firstPage = false;
      return this.result.Jc(flag);
    }

    public bool Next()
    {
      bool flag = QueryExecutor.IsLoggingEnabled();
      if (flag)
      {
        int num = this.GetRowCount();
        // The logged position is the one about to be read, shown with the current page's row
        // count.
        QueryExecutor.Log("ExecRS.Cursor: " + (this.cursor + 1).ToString() + " of " + num.ToString());
      }
      bool flag2 = this.result == null;
      bool result;
      if (flag2)
      {
        result = false;
      }
      else
      {
        int num2 = this.result.Oc().On().get_Count();
        this.cursor++;
        // With a page of 2 rows, the cursor goes from -1 to 0 and then 1, both returning true. The
        // third call makes it 2, which is not below 2, so the next page is fetched and its outcome
        // returned.
        result = (this.cursor < num2 || this.FetchNextPage());
      }
      return result;
    }

    public bool Previous()
    {
      // Backward movement is not supported; the result is always false.
      bool result = false;
      return result;
    }

    public ColumnInfo[] GetMetadata()
    {
      ColumnInfo[] result = this.result.Om();
      return result;
    }

    public void Close()
    {
      this.Release();
    }

    public int GetRowsAffected()
    {
      int result = this.result.OY();
      return result;
    }

    public bool Absolute(int row)
    {
      bool result;
      // Only BeforeStart is accepted, and it rewinds just as Reset does; any other row gives
      // false.
      bool flag = row == ResultSetReader.BeforeStart;
      if (flag)
      {
        result = this.Reset();
      }
      else
      {
        result = false;
      }
      return result;
    }

    public int GetColumnCount()
    {
      int result = this.result.Ow();
      return result;
    }

    public object GetValue(int column)
    {
      // Asking for the column's own type returns the value unconverted, except that DateTime
      // values are wrapped in KeyGenerator.
      object result = this.GetValue(column, this.GetMetadata()[column].GetDataType());
      return result;
    }

    public object GetValue(int column, int targetType)
    {
      object obj = this.GetRawValue(column);
      bool flag = obj == null;
      object result;
      if (flag)
      {
        result = obj;
      }
      else
      {
        ColumnInfo[] columns = this.GetMetadata();
        int dataType = columns[column].GetDataType();
        bool flag2 = targetType == dataType;
        if (flag2)
        {
          bool flag3 = obj is DateTime;
          if (flag3)
          {
            result = new KeyGenerator((DateTime)obj);
          }
          else
          {
            result = obj;
          }
        }
        else
        {
          // Target type -99 returns the raw value without conversion.
          bool flag4 = targetType == -99;
          if (flag4)
          {
            result = obj;
          }
          else
          {
            // Type 16 produces a string from the write formatter. A type-17 source is formatted
            // with a time pattern, which includes milliseconds only when hP() on the value is
            // positive.
            bool flag5 = targetType == 16;
            if (flag5)
            {
              bool flag6 = obj is DateTime;
              if (flag6)
              {
                obj = new KeyGenerator((DateTime)obj);
              }
              bool flag7 = dataType == 17;
              if (flag7)
              {
                KeyGenerator timeValue = (KeyGenerator)obj;
                string format = (timeValue.hP() > 0) ? "HH:mm:ss.fff" : "HH:mm:ss";
                result = QueryExecutor.GetFormatter(true).Format(obj, format);
              }
              else
              {
                result = QueryExecutor.GetFormatter(true).Format(obj);
              }
            }
            else
            {
              // Other conversions go through text: the value is written with the culture from the
              // write formatter's P(), then parsed back as the target type at the column's scale.
              int scale = columns[column].GetScale();
              string text = Convert.ToString(obj, QueryExecutor.GetFormatter(true).P());
              result = QueryExecutor.GetFormatter(true).Parse(text, targetType, scale);
            }
          }
        }
      }
      return result;
    }

    public void AddNextPageWatcher(INextPageWatcher watcher)
    {
      this.result.JE(watcher);
    }
  }
}
