/*
 * Holds process-wide formatting and logging settings plus, per instance, the parameters,
 * partitioner and result conditions of one query. InitializeFormatters fills the static write and
 * read formatters once, from the first connection it sees, and GetFormatter hands them to other
 * classes. ConfigureLogging decides whether Log and WriteLog write anything. FilterResults needs
 * SetResultList to have been called first; it returns the result conditions for one table alias,
 * or for all tables, with duplicate column names removed.
 */
using EvdeFen.Sql;
using System;
using System.Globalization;

namespace OAuthClient
{
  internal class QueryExecutor : ParameterSource
  {
    private static ValueFormatter writeFormatter;

    private static ValueFormatter readFormatter;

    private QueryParameterCollection parameters;

    private static string logFile;

    private ParameterList<ComparisonCondition> conditions;

    private QueryPartitioner partitioner;

    public static ValueFormatter GetFormatter(bool write)
    {
      ValueFormatter result = write ? QueryExecutor.writeFormatter : QueryExecutor.readFormatter;
      return result;
    }

    public static void InitializeFormatters(IDataConnection connection)
    {
      // Once the write formatter exists, later calls with any connection change nothing.
      bool flag = QueryExecutor.writeFormatter != null;
      if (!flag)
      {
        bool flag2 = connection is BaseDataConnection;
        if (flag2)
        {
          QueryExecutor.writeFormatter = ((BaseDataConnection)connection).GetWriteDateSettings();
          QueryExecutor.readFormatter = ((BaseDataConnection)connection).GetReadDateSettings();
        }
        else
        {
          // Both formatters use the current culture and read the same two connection properties,
          // so here read and write settings match.
          CultureInfo currentCulture = CultureInfo.CurrentCulture;
          CultureInfo cultureInfo = currentCulture;
          QueryExecutor.writeFormatter = ValueFormatter.n.v();
          QueryExecutor.writeFormatter.Q(false);
          QueryExecutor.readFormatter = ValueFormatter.n.v();
          QueryExecutor.readFormatter.Q(false);
          QueryExecutor.writeFormatter.B(currentCulture);
          QueryExecutor.writeFormatter.C(QueryExecutor.GetBoolProperty(connection, "replaceinvaliddateswithnull"));
          QueryExecutor.writeFormatter.P(QueryExecutor.GetBoolProperty(connection, "convertdatetimetogmt"));
          QueryExecutor.readFormatter.B(cultureInfo);
          QueryExecutor.readFormatter.C(QueryExecutor.GetBoolProperty(connection, "replaceinvaliddateswithnull"));
          QueryExecutor.readFormatter.P(QueryExecutor.GetBoolProperty(connection, "convertdatetimetogmt"));
        }
      }
    }

    public static void ConfigureLogging(IDataConnection connection)
    {
      int num;
      try
      {
        // A missing or non-numeric verbosity counts as 0.
        num = int.Parse(connection.GetConnectionProperty("verbosity"));
      }
      catch (Exception)
      {
        num = 0;
      }
      string text = connection.GetConnectionProperty("logfile");
      text = (string.IsNullOrEmpty(text) ? null : text);
      // The log file is kept only when verbosity is at least minLogVerbosity (5). Verbosity 3 with
      // a log file set leaves logging off, and an empty logfile disables logging at any verbosity.
      QueryExecutor.logFile = ((num >= QueryExecutor.minLogVerbosity) ? text : null);
    }

    public static bool IsLoggingEnabled()
    {
      bool result = QueryExecutor.logFile != null;
      return result;
    }

    public static void WriteLog(string message, int level)
    {
      bool flag = !QueryExecutor.IsLoggingEnabled();
      if (!flag)
      {
        LogWriter.e(QueryExecutor.logFile).j(level, message);
      }
    }

    /// <summary>
    /// Writes at level 6.
    /// </summary>
    public static void Log(string message)
    {
      QueryExecutor.WriteLog(message, 6);
    }

    private static bool GetBoolProperty(IDataConnection connection, string name)
    {
      bool result;
      try
      {
        // ToBool is given false as its default, and a CacheException while reading the property
        // also yields false.
        result = StringHelper.ToBool(connection.GetConnectionProperty(name), false);
      }
      catch (CacheException)
      {
        result = false;
      }
      return result;
    }

    public QueryExecutor(QueryParameterCollection parameters, QueryPartitioner partitioner)
    {
      this.partitioner = partitioner;
      this.parameters = parameters;
    }

    public QueryPartitioner GetPartitioner()
    {
      QueryPartitioner result = this.partitioner;
      return result;
    }

    public QueryParameterCollection GetParameters()
    {
      QueryParameterCollection result = this.parameters;
      return result;
    }

    public ParameterList<ComparisonCondition> FilterResults(string alias)
    {
      object marker = new object();
      CacheDictionary<string, object> seen = new CacheDictionary<string, object>();
      ParameterList<ComparisonCondition> result = new ParameterList<ComparisonCondition>();
      using (ItemEnumerator<ComparisonCondition> enumerator = this.conditions.GetItems())
      {
        while (enumerator.MoveNext())
        {
          ComparisonCondition condition = enumerator.get_Current();
          Check.I(condition.GetTable() != null);
          // With no alias, every condition except ConstantNode instances is taken. With an alias,
          // only conditions whose table alias AliasHelper.M matches against it are taken.
          bool flag = (alias == null && !(condition is ConstantNode)) || AliasHelper.M(condition.GetTable().GetAlias(), alias);
          if (flag)
          {
            bool flag2 = condition.IsPseudoColumn();
            if (flag2)
            {
              // A selected pseudo-column that is not grouped is dropped. One that must be sorted,
              // made distinct, ordered or grouped cannot be served, and the whole call throws.
              bool flag3 = condition.IsSelect() && !condition.IsGrouped();
              if (flag3)
              {
                continue;
              }
              bool flag4 = condition.IsSorted() || condition.IsDistinct() || condition.HasOrderBy() || condition.HasGroupBy() || condition.IsGrouped();
              if (flag4)
              {
                throw new Exception("Query cannot be executed since there are no results for server function or pseudo-column value: " + condition.GetName2());
              }
            }
            string text = condition.GetColumnName();
            bool flag5 = text != null;
            if (flag5)
            {
              string text2 = condition.GetTable().GetAlias();
              // When all tables are requested, the table alias is appended so equal column names
              // from different tables stay distinct. Column id on table t gives ID->T, while with
              // an alias given it is just ID.
              bool flag6 = alias == null && text2 != null;
              if (flag6)
              {
                text = text + "->" + text2;
              }
              text = text.ToUpper();
            }
            // The first condition for each upper-cased name wins and later ones are dropped, so
            // names match case-insensitively.
            bool flag7 = !seen.ContainsKey(text);
            if (flag7)
            {
              seen.Put(text, marker);
              result.Add(condition);
            }
          }
        }
        return result;
      }
    }

    public void SetResultList(ParameterList<ComparisonCondition> conditions)
    {
      this.conditions = conditions;
    }

    /// <summary>
    /// Threshold that ConfigureLogging compares the verbosity property against.
    /// </summary>
    private static int minLogVerbosity = 5;
  }
}
