/*
 * Translates a parsed SQL SELECT into a paged IPP query and runs it through the "qbippGetObject"
 * script. Execute checks the company id and the statement type, then has a QueryBuilder split the
 * SELECT into column, filter and order parts. It chooses select columns and id fields by object
 * type, works out start position, limit and page size, and runs the script again for as long as a
 * single result row carries "nextpageoverride". Run, reached through the IOperationContext passed
 * to the script, applies record counts for the count aliases found in the statement.
 */
using System;
using System.Text;
using System.Runtime.CompilerServices;
using EvdeFen.Sql;

namespace OAuthClient
{
  internal class ObjectSearchOperation : OperationBase, IOperation, IOperationContext
  {
    /// <summary>
    /// Aliases of "count" columns in the statement, passed to ApplyRecordCount by Run; it starts
    /// empty so Run always has a list.
    /// </summary>
    private ParameterList<string> countColumns = new ParameterList<string>();

    /// <summary>
    /// Runs a SELECT query against the object type and pages through the results.
    /// </summary>
    /// <param name="a"></param>
    public void Execute(IRequestContext a)
    {
      // Must come first: the inherited fields read below (contextValues, requestValues,
      // connection, objectType, entityName) are not set anywhere in this method.
      Initialize(a);

      EvdeFen.Sql.SqlParser b = (EvdeFen.Sql.SqlParser)a.GetObject("query");
      if (StringHelper.IsNullOrEmpty(contextValues.Get("companyid")))
      {
        throw SettingsLookup.CreateService("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.");
      }
      else if (b.GetStatementType() != EvdeFen.Sql.StatementType.SELECT)
      {
        throw SettingsLookup.CreateService("500", "Attempted to execute an unsupported query: {0}", b.GetOriginal());
      }

      // The table name selects the metadata that the builder uses to map SQL column names to IPP
      // names.
      string c = b.GetSelect().GetTableName();

      QueryBuilder e = new QueryBuilder();
      // Metadata and country code must be set before BuildQueryParts, because building the parts
      // reads both.
      e.SetMetadata(OperationBase.GetTableDefinition(a, c));
      e.SetCountryCode(this.connection.GetConnectionProperty(OAuthConnectionBuilder.CountryCodeKey));
      e.BuildQueryParts(b.GetSelect());
      if (b != null && b.GetStatement() != null)
      {
        this.countColumns = ConnectionHelpers.FindColumnAliases("count", b.GetStatement());
      }

      string f = e.GetSelectColumns();
      string h = "";

      // Only these three object types set the script name h; any other type leaves it empty and
      // reaches the exception further down.
      if (this.objectType.Equals("IPPTransaction") || this.objectType.Equals("IPPEntity") || this.objectType.Equals("IPPLineItem"))
      {

        string j = a.GetInput().Get("includecolumns");
        j = BuildIncludeColumns(a, this, j, c);
        this.contextValues.Set("includecolumns", j);

        if (f.Equals("*") && (this.objectType.Equals("IPPTransaction") || this.objectType.Equals("IPPEntity")))
        {
          f = "*";
        }
        else if (f.Equals("*") && (!StringHelper.IsNullOrEmpty(a.GetString("childtables")) || this.objectType.Equals("IPPLineItem")))
        {
          // When child tables are requested or the object is a line item, a wildcard is widened to
          // include the line collection.
          f = "*,Line.*";
        }
        else
        {
          // Otherwise the include list is used with underscores turned into dots, so "Line_Amount"
          // becomes "Line.Amount".
          f = j.Replace("_", ".");
        }
        this.contextValues.Set("selectcolumns", f);

        h = "qbippGetObject";
        // A plain id goes to "transactionid" or "objectid" by object type; for IPPLineItem this
        // branch sets neither.
        if (!StringHelper.IsNullOrEmpty(this.requestValues.GetString("id")))
        {
          if (this.objectType.Equals("IPPTransaction"))
          {
            this.contextValues.Set("transactionid", this.requestValues.GetString("id"));
          }
          else if (this.objectType.Equals("IPPEntity"))
          {
            this.contextValues.Set("objectid", this.requestValues.GetString("id"));
          }
        }
        else if (!StringHelper.IsNullOrEmpty(this.requestValues.GetString(this.entityName + "Id")))
        {
          // The parent id is read from the entity name plus "Id", so entity "Invoice" reads
          // "InvoiceId".
          string k = this.requestValues.GetString(this.entityName + "Id");
          if (this.requestValues.GetString("parenttype").Equals("IPPEntity"))
          {
            this.contextValues.Set("objectid", k);
          }
          else if (this.requestValues.GetString("parenttype").Equals("IPPTransaction"))
          {
            this.contextValues.Set("transactionid", k);
          }

          if (this.objectType.Equals("IPPLineItem"))
          {
            if (!StringHelper.IsNullOrEmpty(this.requestValues.GetString(this.lineKeyName)))
            {
              // A line item id joins the parent id and the line key with a pipe, so parent 42 and
              // line key 3 give "42|3".
              this.contextValues.Set("Id", k + "|" + this.requestValues.GetString(this.lineKeyName));
            }
            else
            {
              this.contextValues.Set("Id", k);
            }
          }
        }
      }

      if (StringHelper.IsNullOrEmpty(h))
      {
        throw SettingsLookup.CreateService("500", "The ObjectType must be IPPTransaction, IPPEntity, or IPPLineItem");
      }

      int m = 0;
      // The SQL LIMIT is only honoured when every criterion was translated; if some filter was
      // dropped, more rows may need to be fetched, so m stays 0.
      if (e.IsUnfiltered() && b.GetSelect().GetLimit() > 0)
      {
        // Limit.
        m = b.GetSelect().GetLimit();
      }

      string n = e.GetWhereClause();
      string p = e.GetSelectColumns();
      if (StringHelper.IsNullOrEmpty(p))
      {
        p = "*";
      }
      string r = e.GetOrderClause();

      int t = 1;
      int u = m;

      if (b.GetSelect().GetOffset() > 0)
      {
        t = b.GetSelect().GetOffset();
        if (t < 1)
        {
          t = 1;
        }
      }

      // m becomes the end position rather than a count: LIMIT 10 OFFSET 5 gives t = 5 and m = 15,
      // while u keeps the original 10.
      if (m > 0)
      {
        m += t;
      }
      else
      {
        m = 0;
      }

      // A "rows@next" value replaces the start position taken from OFFSET.
      if (!StringHelper.IsNullOrEmpty(this.requestValues.GetString("rows@next")))
      {
        t = StringHelper.ParseInt(this.requestValues.GetString("rows@next"));
      }

      // The page size is MaxPageSize unless PageSize is between 1 and MaxPageSize - 1; it is then
      // capped by the original limit, so PageSize 100 with LIMIT 10 gives 10.
      int x = OperationBase.MaxPageSize;
      if (!StringHelper.IsNullOrEmpty(this.connection.GetConnectionProperty("PageSize")))
      {
        int z = StringHelper.ParseInt(this.connection.GetConnectionProperty("PageSize"));
        if (z > 0 && z < OperationBase.MaxPageSize)
        {
          x = z;
        }
      }

      if (u > 0 && u < x)
      {
        x = u;
      }

      string ac = BuildQuery(p, n, r, t, x);

      this.contextValues.Set("query", ac);
      this.contextValues.Set("limit", "" + m);
      this.contextValues.Set("chunksize", "" + x);
      this.contextValues.Set("page", "" + t);

      ((IRequestHandler)a).ExecuteScript(OperationBase.Scripts.GetScript(h), this.contextValues, this, a.GetOutput());

      // Pagination for large result sets.
      while (this.results.Count() == 1 && !StringHelper.IsNullOrEmpty(this.results.GetAt(0).Get("nextpageoverride")))
      {
        // The loop only continues while exactly one row with "nextpageoverride" comes back; a
        // value that is missing, not a number or zero stops it.
        t = StringHelper.ToInt(this.results.GetAt(0).Get("nextpageoverride"), 0);
        if (t == 0)
        {
          break;
        }

        ac = BuildQuery(p, n, r, t, x);
        this.contextValues.Set("query", ac);
        this.contextValues.Set("page", "" + t);

        // Clearing first means the loop condition looks only at the rows of the page just fetched.
        this.results.Clear();
        ((IRequestHandler)a).ExecuteNextPage(OperationBase.Scripts.GetScript(h), this.contextValues, this);
      }

      if (!StringHelper.IsNullOrEmpty(this.primaryKey))
      {
        this.primaryKey = this.primaryKey.ToLower();
      }

      this.SetExecuted(true);
    }

    /**
     * Get the IPP API formatted query.
     */
    private string BuildQuery(string a, string b, string c, int e, int f)
    {
      // With columns "Id,Name", filter "Name = 'A'", order "Name ASC", start 1 and size 100 on
      // entity "Customer" this gives "SELECT Id,Name FROM Customer WHERE Name = 'A' ORDERBY Name
      // ASC STARTPOSITION 1 MAXRESULTS 100"; note that ORDERBY is a single word.
      string h = "SELECT " + a + " FROM " + this.entityName;
      if (!StringHelper.IsNullOrEmpty(b))
      {
        h = h + " WHERE " + b;
      }

      if (!StringHelper.IsNullOrEmpty(c))
      {
        h = h + " ORDERBY " + c;
      }

      h = h + " STARTPOSITION " + e;
      h = h + " MAXRESULTS " + f;
      return h;
    }

    /// <summary>
    /// Obtain documentation on this method.
    /// </summary>
    /// <returns></returns>
    public string GetXmlDescription()
    {
      SchemaXmlBuilder a = new SchemaXmlBuilder();
      a.Append("<rsb:info" +
        "                     desc='Searches for an entity in QuickBooks given an object type and entity name.'>");
      a.Append("<input name='entityname'      desc='The name of the entity being searched for.' required='true' />");
      a.Append("<input name='objecttype'      desc='The type of object. For instance, IPPTransaction or IPPEntity.' " +
        "value='IPPTransaction, IPPEntity, IPPLineItem' required='true' />");
      a.Append("<input name='id'              desc='The Id of the object if performing a get operation.' />");
      a.Append("<input name='linekey'         desc='The line item key if the object type requires it.' />");
      a.Append("<input name='querytype'       desc='The type of query to use. Required if the object type is List or Transaction.' />");
      a.Append("<input name='conn'            desc='The connection property.' />");
      a.Append("<input name='*'               desc='Inputs may vary for various operations.' />");
      a.Append("<output name='id'             desc='Id of the returned entity.' />");
      a.Append("<output name='*'              desc='Entities may be returned with many values.' />");
      a.Append("</rsb:info>");
      return a.ToString();
    }

    /// <summary>
    /// Writes the schema of the results.
    /// </summary>
    /// <param name="a"></param>
    public void Run(ResultRow a)
    {
      // Passing true together with the count aliases lets ApplyRecordCount fill those columns on
      // the row.
      ApplyRecordCount(true, a, this.countColumns);
    }
  }
}
