/*
 * Turns a parsed SQL statement into the parts of an IPP query and, for writes, into indexed
 * property rows. Callers set the metadata and the country code first. BuildQueryParts then fills
 * the select, where and order fields, and the getters read them back. Any criterion that cannot be
 * translated clears canExecute, which IsUnfiltered reports. SQL column names are mapped through
 * the metadata's extra info: "selectname", "filtername", "countrycode", "orderby" and
 * "whereclause". Translate accepts INSERT, UPDATE and UPSERT and writes property, propertytype and
 * propertyvalue triples into a ResultRow, sorted by column ordinal.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Xml.Xsl;
using EvdeFen.Sql;

namespace OAuthClient
{
  /// <summary>
  /// Utility methods for building queries given a query string.
  /// </summary>
  class QueryBuilder
  {
    private string selectColumns = "";
    private string whereClause = "";
    private string orderClause = "";
    private string countryCode = "";
    /// <summary>
    /// Remains null until SetMetadata receives a non-null list; every column lookup below is made
    /// against it.
    /// </summary>
    private ColumnInfoList metadata = null;
    /// <summary>
    /// Only BuildCriteria changes this, and only to false, so a builder reused for a second
    /// statement keeps any earlier false.
    /// </summary>
    private bool canExecute = true;
    /// <summary>
    /// Each step overwrites its own field, so calling this again replaces the earlier select, where
    /// and order text.
    /// </summary>
    public void BuildQueryParts(EvdeFen.Sql.SqlQueryStatement a)
    {
      BuildSelect(a);
      BuildWhereClause(a);
      BuildOrderBy(a);
    }

    public void Translate(EvdeFen.Sql.SqlParser a, ResultRow b, IRequestContext c)
    {
      // Only write statements are accepted here; SELECT goes through BuildQueryParts instead.
      if (a.GetStatementType() == EvdeFen.Sql.StatementType.INSERT || a.GetStatementType() == EvdeFen.Sql.StatementType.UPDATE || a.GetStatementType() == EvdeFen.Sql.StatementType.UPSERT)
      {
        AddEntityProperties(a.GetStatement(), b, c);
      }
      else
      {
        throw SettingsLookup.CreateService("500", "Attempted to execute an unsupported query: {0}", a.GetOriginal());
      }
    }

    /// <summary>
    /// Returns the comma separated fields to select from the data source.
    /// </summary>
    /// <returns></returns>
    public string GetSelectColumns()
    {
      return selectColumns;
    }

    /// <summary>
    /// Returns the order by token.
    /// For instance,
    /// SELECT * FROM employee ORDER BY age DESC
    /// The order token would be
    /// age DESC
    /// </summary>
    /// <returns></returns>
    public string GetOrderClause()
    {
      return orderClause;
    }

    /// <summary>
    /// Returns the where token.
    /// For instance,
    /// SELECT * FROM employee WHERE age > 49
    /// The where token would be
    /// age > '49'
    /// </summary>
    /// <returns></returns>
    public string GetWhereClause()
    {
      return whereClause;
    }

    /// <summary>
    /// Sets the country code used to decide which columns are available.
    /// </summary>
    /// <param name="q"></param>
    public void SetCountryCode(string q)
    {
      countryCode = q;
    }

    /// <summary>
    /// Sets the table info.
    /// </summary>
    /// <param name="t"></param>
    public void SetMetadata(ColumnInfoList t)
    {
      // A null argument is ignored, and any metadata set earlier is kept.
      if (t != null)
      {
        metadata = t;
      }
    }

    /// <summary>
    /// Returns whether every criteria of the query
    /// could be translated for the data source.
    /// </summary>
    /// <returns></returns>
    public bool IsUnfiltered()
    {
      // False once any criterion was dropped, meaning the WHERE sent is looser than the SQL;
      // ObjectSearchOperation then ignores LIMIT.
      return canExecute;
    }

    #region "Select Portion"

    /// <summary>
    /// A wildcard anywhere in the column list stops the scan and produces "*". A count formula
    /// becomes "COUNT(*)". Other columns are collected as lower-cased SQL names and mapped to IPP
    /// names in the second pass.
    /// </summary>
    private void BuildSelect(EvdeFen.Sql.SqlQueryStatement a)
    {
      ParameterList<string> b = new ParameterList<string>();
      SchemaXmlBuilder c = new SchemaXmlBuilder();
      bool d = false;
      foreach (EvdeFen.Sql.SqlColumn f in a.GetColumns())
      {
        if (f is EvdeFen.Sql.SqlWildcardColumn)
        {
          c.SetLength(0);
          d = true;
          break;
        }
        else if (f is EvdeFen.Sql.SqlGeneralColumn)
        {
          AddGeneralColumn(a, ((EvdeFen.Sql.SqlGeneralColumn)f), b);
        }
        else if (f is EvdeFen.Sql.SqlFormulaColumn)
        {
          string h = f.GetColumnName().ToLower();
          // Matches "count" or any name starting "count_", such as "count_rows".
          if (h.StartsWith("count_") || h.Equals("count"))
          {
            b.Add("COUNT(*)");
          }
          else
          {
            this.AddFormulaColumns(a, ((EvdeFen.Sql.SqlFormulaColumn)f), b);
          }
        }
      }

      if (d)
      {
        c.SetLength(0);
        c.Append("*");
      }
      else
      {
        // Holds the IPP names already emitted, so shared prefixes and repeated columns are written
        // once.
        ParameterList<string> i = new ParameterList<string>();
        using (ItemEnumerator<string> items = b.GetItems())
        {
          while (items.MoveNext())
          {
            string j = items.Current;
            if (j.Equals("COUNT(*)"))
            {
              c.Append((c.Length() > 0) ? ("," + j) : j);
            }
            else
            {
              // A column is emitted only when its "countrycode" info contains the upper-cased
              // country code; other columns are left out without affecting canExecute.
              EvdeFen.Sql.ColumnInfo m = ConnectionHelpers.FindColumn(j, metadata);
              string n = m.GetExtraInfo("other:countrycode");
              string p = m.GetExtraInfo("other:selectname");

              if (n.Contains(countryCode.ToUpper()))
              {
                // Each dotted prefix of the select name is emitted before the full name, so
                // "Line.Detail.ItemRef" adds "Line", then "Line.Detail", then the full name.
                int s = p.IndexOf('.');
                while (s > 0)
                {
                  string t = StringHelper2.Substring(p, 0, s);
                  if (!i.Contains(t))
                  {
                    c.Append((c.Length() > 0) ? ("," + t) : t);
                    i.Add(t);
                  }

                  s = p.IndexOf('.', s + 1);
                }

                // A select name of "*" throws away the columns gathered so far and ends the pass
                // with a wildcard.
                if (p.Equals("*"))
                {
                  c.SetLength(0);
                  c.Append("*");
                  break;
                }
                else
                {
                  if (!i.Contains(p))
                  {
                    c.Append((c.Length() > 0) ? ("," + p) : p);
                    i.Add(p);
                  }
                }
              }
            }
          }
        }
      }

      // An empty builder, for example when no column matched the country code, leaves "", and
      // ObjectSearchOperation then falls back to "*".
      if (c.Length() > 0)
      {
        selectColumns = c.ToString();
      }
      else
      {
        selectColumns = "";
      }
    }

    /// <summary>
    /// For general columns, add it to the query.
    /// </summary>
    /// <param name="a"></param>
    /// <param name="b"></param>
    /// <param name="c"></param>
    private void AddGeneralColumn(EvdeFen.Sql.SqlQueryStatement a, EvdeFen.Sql.SqlGeneralColumn b, ParameterList<string> c)
    {
      // Names are compared lower-cased, so "Name" and "name" count as one column.
      if (!c.Contains(b.GetColumnName().ToLower()))
      {
        c.Add(b.GetColumnName().ToLower());
      }
    }

    /// <summary>
    /// For formulas, get the internal columns as well.
    /// </summary>
    /// <param name="a"></param>
    /// <param name="b"></param>
    /// <param name="c"></param>
    private void AddFormulaColumns(EvdeFen.Sql.SqlQueryStatement a, EvdeFen.Sql.SqlFormulaColumn b, ParameterList<string> c)
    {
      // Walks nested formulas and collects only plain column arguments, so CONCAT(a, UPPER(b))
      // adds a and b; wildcards and literal values add nothing.
      foreach (EvdeFen.Sql.SqlExpression d in b.GetParameters())
      {
        if (d is EvdeFen.Sql.SqlFormulaColumn)
        {
          this.AddFormulaColumns(a, ((EvdeFen.Sql.SqlFormulaColumn)d), c);
        }
        else if (d is EvdeFen.Sql.SqlWildcardColumn)
        {
          continue;
        }
        else if (d is EvdeFen.Sql.SqlGeneralColumn)
        {
          AddGeneralColumn(a, ((EvdeFen.Sql.SqlGeneralColumn)d), c);
        }
      }
    }

    #endregion

    #region "Order portion"

    /// <summary>
    /// Parse the order by token from the SQL statement.
    /// </summary>
    /// <param name="a"></param>
    private void BuildOrderBy(EvdeFen.Sql.SqlQueryStatement a)
    {
      SchemaXmlBuilder b = new SchemaXmlBuilder();
      foreach (EvdeFen.Sql.SqlOrderSpec c in a.GetOrderBy())
      {
        if (c.GetExpr() is EvdeFen.Sql.SqlGeneralColumn)
        {
          EvdeFen.Sql.SqlGeneralColumn d = (EvdeFen.Sql.SqlGeneralColumn)c.GetExpr();
          EvdeFen.Sql.ColumnInfo f = ConnectionHelpers.FindColumn(d.GetColumnName(), metadata);
          // Only columns marked as sortable in "orderby" and available in the country are kept;
          // other ORDER BY items are dropped without changing canExecute.
          bool h = StringHelper.ToBool(f.GetExtraInfo("other:orderby"), false);
          bool i = f.GetExtraInfo("other:countrycode").Contains(countryCode.ToUpper());

          if (h && i)
          {
            if (b.Length() > 0)
            {
              b.Append(", ");
            }

            // Items are joined with ", ", giving for example "Name ASC, TxnDate DESC".
            b.Append(f.GetExtraInfo("other:selectname") + " " + (c.GetOrder() == EvdeFen.Sql.SortOrder.Asc ? "ASC" : "DESC"));
          }
        }
      }

      orderClause = b.ToString();
    }
    #endregion

    #region "Where portion"
    /// <summary>
    /// Parse the where token for valid comparison operators.
    /// </summary>
    /// <param name="a"></param>
    private void BuildWhereClause(EvdeFen.Sql.SqlQueryStatement a)
    {
      // With no criteria the where clause becomes "".
      SchemaXmlBuilder b = new SchemaXmlBuilder();
      if (a.GetCriteria() != null)
      {
        this.BuildCriteria(a, b, a.GetCriteria());
      }

      whereClause = b.ToString();
    }

    /// <summary>
    /// Returns true when expression c could not be translated. For an AND, if only one side
    /// translates, that side alone is kept. So "A AND (B OR C)" sends only A, and canExecute is
    /// cleared because of the OR.
    /// </summary>
    private bool BuildCriteria(EvdeFen.Sql.SqlQueryStatement a, SchemaXmlBuilder b, EvdeFen.Sql.SqlExpression c)
    {
      bool d = false;
      if (c is EvdeFen.Sql.SqlCondition)
      {
        EvdeFen.Sql.SqlCondition f = (EvdeFen.Sql.SqlCondition)c;
        SchemaXmlBuilder h = new SchemaXmlBuilder();
        SchemaXmlBuilder i = new SchemaXmlBuilder();

        // Only AND is handled. Any other logical operator is left untranslated (the result is true).
        if (f.GetLogicOp() == EvdeFen.Sql.SqlLogicalOperator.And)
        {
          bool j = BuildCriteria(a, h, f.GetLeft());
          bool m = BuildCriteria(a, i, f.GetRight());

          if (!j && !m)
          {
            b.Append(h + " AND " + i);
          }
          else if (!j)
          {
            b.Append(h.ToString());
          }
          else if (!m)
          {
            b.Append(i.ToString());
          }
          else
          {
            d = true;
          }
        }
        else
        {
          d = true;
        }
      }
      else if (c is EvdeFen.Sql.SqlCriteria)
      {
        EvdeFen.Sql.SqlCriteria n = (EvdeFen.Sql.SqlCriteria)c;
        CriteriaOperand p = new CriteriaOperand();
        CriteriaOperand s = new CriteriaOperand();

        if (n.GetLeft() is EvdeFen.Sql.SqlGeneralColumn)
        {
          p = NormalizeColumn((EvdeFen.Sql.SqlGeneralColumn)n.GetLeft());
        }
        else if (n.GetLeft() is EvdeFen.Sql.SqlValueExpression)
        {
          p = (CriteriaOperand)ConnectionHelpers.AppendValue((EvdeFen.Sql.SqlValueExpression)n.GetLeft(), new CriteriaOperand());
        }

        if (n.GetRight() is EvdeFen.Sql.SqlGeneralColumn)
        {
          s = NormalizeColumn((EvdeFen.Sql.SqlGeneralColumn)n.GetRight());
        }
        else if (n.GetRight() is EvdeFen.Sql.SqlValueExpression)
        {
          s = (CriteriaOperand)ConnectionHelpers.AppendValue((EvdeFen.Sql.SqlValueExpression)n.GetRight(), new CriteriaOperand());
        }
        else if (n.GetRight() is EvdeFen.Sql.SqlExpressionList)
        {
          s = (CriteriaOperand)ConnectionHelpers.AppendExpressionList((EvdeFen.Sql.SqlExpressionList)n.GetRight(), new CriteriaOperand());
        }

        string t = "=";
        // Operators that have no mapping return "skipcriteria" and mark the criterion as
        // untranslated.
        t = ToOperator(n, s.Text);
        // A NULL value (IS NULL) has no text to send.
        if (t.Equals("skipcriteria") || s.Kind == ConnectionHelpers.ValueKind.Null)
        {
          d = true;
        }
        else
        {
          // Only column against value, value against column, or column against list is accepted; a
          // comparison of two columns is dropped.
          if (!((n.GetLeft() is EvdeFen.Sql.SqlGeneralColumn && n.GetRight() is EvdeFen.Sql.SqlValueExpression) || (n.GetRight() is EvdeFen.Sql.SqlGeneralColumn && n.GetLeft() is EvdeFen.Sql.SqlValueExpression) || (n.GetLeft() is EvdeFen.Sql.SqlGeneralColumn && n.GetRight() is EvdeFen.Sql.SqlExpressionList)))
          {
            d = true;
          }
        }

        // At least one side must be a column whose "whereclause" info is true; a column not found
        // in the metadata has no info and fails here.
        if (!((p.Kind == ConnectionHelpers.ValueKind.Column && StringHelper.ToBool(p.Column.GetExtraInfo("other:whereclause"), false)) || (s.Kind == ConnectionHelpers.ValueKind.Column && StringHelper.ToBool(s.Column.GetExtraInfo("other:whereclause"), false))))
        {
          d = true;
        }

        if (!d)
        {
          // Put the column on the left side.
          if (s.Kind == ConnectionHelpers.ValueKind.Column)
          {
            // The column is moved to the left and the inequality flipped, so "5 < Amount" becomes
            // "Amount > 5".
            CriteriaOperand u = p;
            p = s;
            s = u;

            t = this.FlipOperator(t);
          }

          int x = this.GetDataType(p, s);

          string z = "";

          // IN operator requires opposite SqlExpressionList
          if (t.Equals("IN") && p.Kind == ConnectionHelpers.ValueKind.Column && s.Values != null)
          {
            // Each list item is formatted by type and joined with commas, so the items 1 and 2
            // with the string default become "('1','2')".
            SchemaXmlBuilder ac = new SchemaXmlBuilder();
            for (int ae = 0; ae < s.Values.Count(); ae++)
            {
              ac.Append((ac.Length() > 0) ? ("," + FormatValue(s.Values.Get(ae), x)) : FormatValue(s.Values.Get(ae), x));
            }

            s.Text = "(" + ac.ToString() + ")";
          }

          // A single value is formatted here; a list already formatted above is used as is.
          z = p.Text + " " + t + " " + ((s.Values == null) ? FormatValue(s.Text, x) : s.Text);
          b.Append(z);
        }
      }
      else
      {
        d = true;
      }

      if (d)
      {
        // Set at every level that fails, so a dropped criterion nested inside an AND still clears
        // canExecute.
        canExecute = false;
      }

      return d;
    }

    /** Get the data type to determine quoting rules for WHERE clauses. */
    private int GetDataType(CriteriaOperand a, CriteriaOperand b)
    {
      // A parameter value keeps this string default; in the other case the type comes from the
      // column on the left.
      int c = 16; // string default

      if (b.Kind == ConnectionHelpers.ValueKind.Parameter)
      {
        // Keep the string default.
      }
      else if (a.Kind == ConnectionHelpers.ValueKind.Column)
      {
        c = a.Column.GetDataType();
      }
      else
      {
        c = a.Column.GetDataType();
      }

      return c;
    }

    /** Convert a SQL operator into the allowed IPP operator. */
    private string ToOperator(EvdeFen.Sql.SqlCriteria a, string b)
    {
      string c = "";

      if (a.GetOperator() == EvdeFen.Sql.ComparisonType.EQUAL || a.GetOperator() == EvdeFen.Sql.ComparisonType.IS)
      {
        // IS and IS NOT map to "=" and "!="; a NULL right-hand value is still dropped by the
        // caller.
        c = "=";
      }
      else if (a.GetOperator() == EvdeFen.Sql.ComparisonType.NOT_EQUAL || a.GetOperator() == EvdeFen.Sql.ComparisonType.IS_NOT)
      {
        c = "!=";
      }
      else if (a.GetOperator() == EvdeFen.Sql.ComparisonType.BIGGER)
      {
        c = ">";
      }
      else if (a.GetOperator() == EvdeFen.Sql.ComparisonType.BIGGER_EQUAL)
      {
        c = ">=";
      }
      else if (a.GetOperator() == EvdeFen.Sql.ComparisonType.SMALLER)
      {
        c = "<";
      }
      else if (a.GetOperator() == EvdeFen.Sql.ComparisonType.SMALLER_EQUAL)
      {
        c = "<=";
      }
      else if (a.GetOperator() == EvdeFen.Sql.ComparisonType.LIKE)
      {
        c = "LIKE";
      }
      else if (a.GetOperator() == EvdeFen.Sql.ComparisonType.IN)
      {
        c = "IN";
      }
      else if (a.GetOperator() == EvdeFen.Sql.ComparisonType.CONTAINS)
      {
        c = "CONTAINS";
      }
      else
      {
        c = "skipcriteria";
      }

      return c;
    }

    /** Flip the inequalities for naturally flipping comparison operation orientation. */
    private string FlipOperator(string a)
    {
      // Only the four inequalities are swapped; "=", "!=", LIKE, IN and CONTAINS are returned
      // unchanged.
      if (a.Equals(">"))
      {
        a = "<";
      }
      else if (a.Equals(">="))
      {
        a = "<=";
      }
      else if (a.Equals("<"))
      {
        a = ">";
      }
      else if (a.Equals("<="))
      {
        a = ">=";
      }

      return a;
    }

    /// <summary>
    /// Normalize the column when in the WHERE clause.
    /// </summary>
    /// <param name="a"></param>
    /// <returns></returns>
    private CriteriaOperand NormalizeColumn(EvdeFen.Sql.SqlGeneralColumn a)
    {
      CriteriaOperand b = new CriteriaOperand();
      // The kind is Column even when the lookup returns null; the text then keeps the default set
      // by the CriteriaOperand constructor.
      b.Kind = ConnectionHelpers.ValueKind.Column;
      EvdeFen.Sql.ColumnInfo c = ConnectionHelpers.FindColumn(a.GetColumnName(), metadata);
      b.Column = c;
      if (c != null)
      {
        // Key columns filter by their select name, and other columns by "filtername", falling back
        // to "selectname" when that is null.
        b.Text = c.GetIsKey() ? c.GetExtraInfo("other:selectname") : c.GetExtraInfo("other:filtername");
        if (b.Text == null)
        {
          b.Text = c.GetExtraInfo("other:selectname");
        }

        if (b.Text.Equals("*"))
        {
          // A "*" name is replaced by the SQL column name with underscores turned into dots, so
          // "Line_Amount" becomes "Line.Amount".
          b.Text = a.GetColumnName().Replace('_', '.');
        }
      }

      return b;
    }
    #endregion

    #region Insert
    /// <summary>
    /// Adds the properties of an INSERT, UPDATE or UPSERT statement to the output.
    /// </summary>
    /// <param name="a"></param>
    /// <param name="b"></param>
    /// <param name="c"></param>
    protected internal void AddEntityProperties(EvdeFen.Sql.SqlStatement a, ResultRow b, IRequestContext c)
    {
      // With no "aggregatecolumns" the list holds one empty string, so the aggregate check below
      // matches nothing.
      string[] d = { "" };
      bool skipAggregates = StringHelper.IsNullOrEmpty(c.GetString("aggregatecolumns"));
      if (!skipAggregates)
      {
        d = StringHelper.Split(c.GetString("aggregatecolumns"), ",");
      }

      ParameterList<ColumnValue> f = new ParameterList<ColumnValue>();
      int h = 0;
      foreach (EvdeFen.Sql.SqlColumn i in a.GetColumns())
      {
        string j = i.GetColumnName();
        int m = 1;
        // A "#" suffix gives a list index, so "Line_Amount#2" is looked up as "Line_Amount" with m
        // = 2; a "#" at position 0 does not split the name.
        if (j.IndexOf('#') > 0)
        {
          m = StringHelper.ToInt(StringHelper2.Substring(j, j.IndexOf('#') + 1), 1);
          j = StringHelper2.Substring(j, 0, j.IndexOf('#'));
        }

        EvdeFen.Sql.ColumnInfo n = ConnectionHelpers.FindColumn(j, metadata);

        // Columns that are unknown or read-only are skipped silently.
        if (n != null && !n.GetIsReadonly())
        {
          string p = n.GetColumnName();
          string s = n.GetExtraInfo("other:datasourcedatatype");

          // A key column is written only when its select name is "Id" in any letter case; all
          // other key columns are skipped.
          if (n.GetIsKey())
          {
            p = n.GetExtraInfo("other:selectname");
            if (!StringHelper2.EqualsIgnoreCase(p, "Id"))
            {
              continue;
            }
          }

          for (int t = 0; t < d.Length; t++)
          {
            // The comparison is exact and case-sensitive against the metadata column name.
            if (d[t].Equals(n.GetColumnName()))
            {
              s = "aggregate";
            }
          }

          string u = null;
          try
          {
            // A NULL value leaves u as null, and it is written as ""; any failure while evaluating
            // is wrapped in OperationNotFoundException.
            EvdeFen.Sql.SqlValue x = i.GetValueExpr().Evaluate();
            if (x.GetValueType() != EvdeFen.Sql.SqlValueType.NULL)
            {
              u = i.GetValueExpr().Evaluate().GetValueAsString("");
            }
          }
          catch (System.Exception z)
          {
            throw new OperationNotFoundException(z);
          }

          if (u == null)
          {
            u = "";
          }

          if (StringHelper.ToBool(n.GetExtraInfo("islist"), false))
          {
            // List columns keep their index, so m = 2 gives "Line_Amount#2", and an unsuffixed
            // list column gets "#1".
            p = p + "#" + m;
          }

          ColumnValue ac = new ColumnValue();
          ac.Name = p;
          ac.Ordinal = n.GetOrdinal();
          ac.Value = u;
          ac.DataType = s;
          ac.SqlDataType = n.GetDataType();
          f.Add(ac);
        }
      }

        // Insert/Update check for linkage.
      string ae = c.GetString("entityname");
      string af = c.GetString("linekey"); // For line items.
      string ag = c.GetString("collectionidname"); // For line items.
      if (ag == null)
      {
        // When no "collectionidname" is given, the line id is read from "LineId".
        ag = "LineId";
      }

      EvdeFen.Sql.ColumnInfo ah = null;
      if (metadata.ContainsName(af))
      {
        ah = ConnectionHelpers.FindColumn(af, metadata);
      }

      // When every condition holds, the parent id and the line id are written first, at indices 0
      // and 1, before any column. For entity "Invoice" the parent id is read from "Invoiceid".
      if (ah != null && !StringHelper.IsNullOrEmpty(af) && !StringHelper.IsNullOrEmpty(c.GetString(ae + "id")) && !StringHelper.IsNullOrEmpty(c.GetString(ag)) && !ah.GetIsReadonly())
      {
        // If we're performing an update or insert with line info, we need to find the proper table to update.
        string ai = c.GetString(ae + "id");
        string aj = c.GetString(ag);

        b.Set("id", ai);

        b.SetIndexed("property", "Id", h);
        b.SetIndexed("propertytype", "guid", h);
        b.SetIndexed("propertyvalue", ai, h);
        h++;

        b.SetIndexed("property", af + "#1", h);
        b.SetIndexed("propertytype", "guid", h);
        b.SetIndexed("propertyvalue", aj, h);
        h++;
      }

      ColumnValue[] ak = f.ToArray();
      // Sorting by ordinal, then by name, fixes the output order regardless of the order of
      // columns in the statement.
      object[] am = StringHelper.SortArray(ak, new ColumnOrdinalComparer());
      foreach (object a2 in am)
      {
        ColumnValue al = (ColumnValue)a2;
        b.SetIndexed("property", al.Name, h);
        b.SetIndexed("propertytype", al.DataType, h);

        if (al.DataType.Equals("date"))
        {
          b.SetIndexed("propertyvalue", OperationBase.FormatDate(al.Value), h);
        }
        else if (al.DataType.Equals("datetime"))
        {
          b.SetIndexed("propertyvalue", OperationBase.FormatDateTime(al.Value), h);
        }
        else if (al.SqlDataType == 3)
        {
          // For SQL type 3 the value is written in lower case.
          b.SetIndexed("propertyvalue", al.Value.ToLower(), h);
        }
        else
        {
          string an = al.Name;
          string p = al.Name;
          string u = al.Value;

          if (p.IndexOf('_') > 0)
          {
            // The tag name is whatever follows the first underscore, so "Line_Description" gives
            // "Description".
            an = StringHelper2.Substring(p, p.IndexOf('_') + 1);
          }

          if (al.DataType.Equals("aggregate") && al.Value.ToLower().StartsWith("<" + an.ToLower() + ">") && al.Value.ToLower().EndsWith("</" + an.ToLower() + ">"))
          {
            // For "<Description>abc</Description>" the arguments are 13 and 16, the positions just
            // after the opening tag and at the start of the closing tag, which leaves "abc".
            al.Value = StringHelper2.Substring(u, an.Length + 2, al.Value.Length - an.Length - 3);
          }

          b.SetIndexed("propertyvalue", al.Value, h);
        }

        h++;
      }
    }
    #endregion

    /// <summary>
    /// Format a string based upon its supposed datatype.
    /// </summary>
    /// <param name="a"></param>
    /// <param name="b"></param>
    /// <returns></returns>
    private string FormatValue(string a, int b)
    {
      // The type codes match those in GetDataType: 3 is written as a bare true/false, 5 and 6 as
      // quoted UTC date and date-time, and every other type as a quoted string with backslashes
      // and apostrophes escaped.
      if (b == 3)
      {
        a = StringHelper.ToBool(a, false) ? "true" : "false"; // Running toString on false causes false to be capital.
      }
      else if (b == 7 || b == 8 || b == 11)
      {
        // Enclose as a string.
        a = "'" + a.Replace("\\", "\\\\").Replace("'", "\\'") + "'";
      }
      else if (b == 5)
      {
        // Date
        string c = "yyyy-MM-dd";
        // The value is parsed, converted to universal time and written quoted in year-month-day
        // form.
        KeyGenerator d = KeyGenerator.Parse(a, false, true).ToUniversal();
        a = "'" + d.Format(c) + "'";
      }
      else if (b == 6)
      {
        // Date & Time
        string c = "yyyy-MM-dd'T'HH:mm:ss";
        KeyGenerator d = KeyGenerator.Parse(a, false, true).ToUniversal();
        // The Z marking universal time goes inside the closing quote.
        a = "'" + d.Format(c) + "Z'";
      }
      else
      {
        // Empty fields need quoting.
        if (a.Equals(""))
        {
          // An empty value is sent as a quoted single space rather than as ''.
          a = "' '";
        }
        else
        {
          // For example, it's becomes 'it\'s'.
          a = "'" + a.Replace("\\", "\\\\").Replace("'", "\\'") + "'"; // Need to escape backslashes and apostrophes in string fields.
        }
      }

      return a;
    }

    /// <summary>
    /// Holds the name, value and types of a column to write.
    /// </summary>
    internal sealed class ColumnValue
    {
      public string Name = "";
      public string Value = "";
      public string DataType = "";
      /// <summary>
      /// An ordinal of -1 sorts before any column that has a non-negative ordinal.
      /// </summary>
      public int Ordinal = -1;
      public int SqlDataType = -1;
    }

    /// <summary>
    /// Sorts column values by ordinal, then by name.
    /// </summary>
    internal sealed class ColumnOrdinalComparer : System.Collections.IComparer
    {
      public int Compare(object a, object b)
      {
        ColumnValue c = (ColumnValue)a;
        ColumnValue d = (ColumnValue)b;
        int f;
        if (c.Ordinal == d.Ordinal)
        {
          // Equal ordinals fall back to string CompareTo on the names, so the order is always the
          // same for a given set.
          f = c.Name.CompareTo(d.Name);
        }
        else
        {
          // A lower ordinal comes first, so ordinals 2 and 1 sort as 1, 2.
          f = (c.Ordinal > d.Ordinal ? 1 : -1);
        }

        return f;
      }
    }
  }
}
