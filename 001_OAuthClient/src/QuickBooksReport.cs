/*
 * Runs one report request against the QuickBooks reports API and turns the reply into pushed rows
 * or a column list. Execute opens an HTTP session and closes it in a finally block after
 * RunReport. RunReport builds a query from whichever filter inputs are non-empty, picks the base
 * address, sends a GET and parses the reply into entries. In rows mode WriteRowValues walks the
 * row entry recursively and pushes one row per element holding ColData values. In columns mode
 * CollectColumns flattens nested column headers into ReportColumn items, which are output and
 * pushed once. GetInfoXml describes the same inputs to the host.
 */
using System;
using System.Data.Common;
using System.Security.Cryptography;

namespace OAuthClient
{
   internal class QuickBooksReport : DataServiceConnector, IOperation
   {
      /// <summary>
      /// Settings must be assigned before RunReport, because every input read there comes from it,
      /// and the connection id is taken from the same context; the finally block closes the session
      /// whether RunReport returns or throws.
      /// </summary>
      public void Execute(IRequestContext context)
      {
         //Store the environment object and create the HTTP session.
         Settings = context;
         HttpSession session = new HttpSession(Settings.GetEnvironment(), DataServiceConnector.GetConnectionId(Settings));

         //Execute the request.
         try
         {
            //Do the work within the try/finally block to insure release of the session.
            this.RunReport(session);
         }
         finally
         {
            //Release the session.
            session.Close();
         }
      }

      //Execute the request and push results back : start
      private void RunReport(HttpSession session)
      {
         #region Variables : Request
         // Both start empty and are overwritten below; sXML receives the raw reply text that the
         // parser reads.
         string sXML = "";
         string sUrl = "";

         //Collect inputs for the request.
         ValidateAuthSettings(true);

         //Build the query string.
         ProviderParameter oQuery = new ProviderParameter();

         #endregion

         #region Input Parsing : Request
         // Every filter below follows the same rule: it is sent only when the input is non-empty,
         // its value is URL-encoded, and its query key is a lower-case form of the input name,
         // such as AccountingMethod becoming accounting_method. An empty input adds no key at all
         // rather than an empty value.
         if (!StringHelper.IsEmpty(Settings.GetInput("Account")))
            oQuery.Add("account", OAuthUtility.UrlEncode(Settings.GetInput("Account")));

         if (!StringHelper.IsEmpty(Settings.GetInput("AccountType")))
            oQuery.Add("account_type", OAuthUtility.UrlEncode(Settings.GetInput("AccountType")));

         if (!StringHelper.IsEmpty(Settings.GetInput("AccountingMethod")))
            oQuery.Add("accounting_method", OAuthUtility.UrlEncode(Settings.GetInput("AccountingMethod")));

         if (!StringHelper.IsEmpty(Settings.GetInput("AgingMethod")))
            oQuery.Add("aging_method", OAuthUtility.UrlEncode(Settings.GetInput("AgingMethod")));

         if (!StringHelper.IsEmpty(Settings.GetInput("AgingPeriod")))
            oQuery.Add("aging_period", OAuthUtility.UrlEncode(Settings.GetInput("AgingPeriod")));

         // APPaid and ARPaid map to appaid and arpaid with no underscore, unlike most multi-word
         // keys; the key spelling has to match what the service expects.
         if (!StringHelper.IsEmpty(Settings.GetInput("APPaid")))
            oQuery.Add("appaid", OAuthUtility.UrlEncode(Settings.GetInput("APPaid")));

         if (!StringHelper.IsEmpty(Settings.GetInput("ARPaid")))
            oQuery.Add("arpaid", OAuthUtility.UrlEncode(Settings.GetInput("ARPaid")));

         if (!StringHelper.IsEmpty(Settings.GetInput("BothAmount")))
            oQuery.Add("bothamount", OAuthUtility.UrlEncode(Settings.GetInput("BothAmount")));

         if (!StringHelper.IsEmpty(Settings.GetInput("Class")))
            oQuery.Add("class", OAuthUtility.UrlEncode(Settings.GetInput("Class")));

         if (!StringHelper.IsEmpty(Settings.GetInput("Cleared")))
            oQuery.Add("cleared", OAuthUtility.UrlEncode(Settings.GetInput("Cleared")));

         if (!StringHelper.IsEmpty(Settings.GetInput("Columns")))
            oQuery.Add("columns", OAuthUtility.UrlEncode(Settings.GetInput("Columns")));

         // Date filters come in two forms, a macro key such as createdate_macro and explicit
         // start_ and end_ keys; if both forms are given, both are forwarded, and nothing here
         // checks that a start date precedes its end date.
         if (!StringHelper.IsEmpty(Settings.GetInput("CreateDateMacro")))
            oQuery.Add("createdate_macro", OAuthUtility.UrlEncode(Settings.GetInput("CreateDateMacro")));

         if (!StringHelper.IsEmpty(Settings.GetInput("Customer")))
            oQuery.Add("customer", OAuthUtility.UrlEncode(Settings.GetInput("Customer")));

         if (!StringHelper.IsEmpty(Settings.GetInput("DateMacro")))
            oQuery.Add("date_macro", OAuthUtility.UrlEncode(Settings.GetInput("DateMacro")));

         if (!StringHelper.IsEmpty(Settings.GetInput("Department")))
            oQuery.Add("department", OAuthUtility.UrlEncode(Settings.GetInput("Department")));

         if (!StringHelper.IsEmpty(Settings.GetInput("DocNum")))
            oQuery.Add("docnum", OAuthUtility.UrlEncode(Settings.GetInput("DocNum")));

         if (!StringHelper.IsEmpty(Settings.GetInput("DueDateMacro")))
            oQuery.Add("duedate_macro", OAuthUtility.UrlEncode(Settings.GetInput("DueDateMacro")));

         if (!StringHelper.IsEmpty(Settings.GetInput("Employee")))
            oQuery.Add("employee", OAuthUtility.UrlEncode(Settings.GetInput("Employee")));

         if (!StringHelper.IsEmpty(Settings.GetInput("EndCreateDate")))
            oQuery.Add("end_createdate", OAuthUtility.UrlEncode(Settings.GetInput("EndCreateDate")));

         if (!StringHelper.IsEmpty(Settings.GetInput("EndDate")))
            oQuery.Add("end_date", OAuthUtility.UrlEncode(Settings.GetInput("EndDate")));

         if (!StringHelper.IsEmpty(Settings.GetInput("EndDueDate")))
            oQuery.Add("end_duedate", OAuthUtility.UrlEncode(Settings.GetInput("EndDueDate")));

         if (!StringHelper.IsEmpty(Settings.GetInput("EndModDate")))
            oQuery.Add("end_moddate", OAuthUtility.UrlEncode(Settings.GetInput("EndModDate")));

         if (!StringHelper.IsEmpty(Settings.GetInput("GroupBy")))
            oQuery.Add("group_by", OAuthUtility.UrlEncode(Settings.GetInput("GroupBy")));

         if (!StringHelper.IsEmpty(Settings.GetInput("Item")))
            oQuery.Add("item", OAuthUtility.UrlEncode(Settings.GetInput("Item")));

         if (!StringHelper.IsEmpty(Settings.GetInput("Memo")))
            oQuery.Add("memo", OAuthUtility.UrlEncode(Settings.GetInput("Memo")));

         if (!StringHelper.IsEmpty(Settings.GetInput("ModDateMacro")))
            oQuery.Add("moddate_macro", OAuthUtility.UrlEncode(Settings.GetInput("ModDateMacro")));

         if (!StringHelper.IsEmpty(Settings.GetInput("NumPeriods")))
            oQuery.Add("num_periods", OAuthUtility.UrlEncode(Settings.GetInput("NumPeriods")));

         if (!StringHelper.IsEmpty(Settings.GetInput("PastDue")))
            oQuery.Add("past_due", OAuthUtility.UrlEncode(Settings.GetInput("PastDue")));

         if (!StringHelper.IsEmpty(Settings.GetInput("PaymentMethod")))
            oQuery.Add("payment_method", OAuthUtility.UrlEncode(Settings.GetInput("PaymentMethod")));

         if (!StringHelper.IsEmpty(Settings.GetInput("Printed")))
            oQuery.Add("printed", OAuthUtility.UrlEncode(Settings.GetInput("Printed")));

         if (!StringHelper.IsEmpty(Settings.GetInput("ReportDate")))
            oQuery.Add("report_date", OAuthUtility.UrlEncode(Settings.GetInput("ReportDate")));

         if (!StringHelper.IsEmpty(Settings.GetInput("ShipVia")))
            oQuery.Add("shipvia", OAuthUtility.UrlEncode(Settings.GetInput("ShipVia")));

         if (!StringHelper.IsEmpty(Settings.GetInput("SortBy")))
            oQuery.Add("sort_by", OAuthUtility.UrlEncode(Settings.GetInput("SortBy")));

         if (!StringHelper.IsEmpty(Settings.GetInput("SortOrder")))
            oQuery.Add("sort_order", OAuthUtility.UrlEncode(Settings.GetInput("SortOrder")));

         if (!StringHelper.IsEmpty(Settings.GetInput("SourceAccount")))
            oQuery.Add("source_account", OAuthUtility.UrlEncode(Settings.GetInput("SourceAccount")));

         if (!StringHelper.IsEmpty(Settings.GetInput("SourceAccountType")))
            oQuery.Add("source_account_type", OAuthUtility.UrlEncode(Settings.GetInput("SourceAccountType")));

         if (!StringHelper.IsEmpty(Settings.GetInput("StartCreateDate")))
            oQuery.Add("start_createdate", OAuthUtility.UrlEncode(Settings.GetInput("StartCreateDate")));

         if (!StringHelper.IsEmpty(Settings.GetInput("StartDate")))
            oQuery.Add("start_date", OAuthUtility.UrlEncode(Settings.GetInput("StartDate")));

         if (!StringHelper.IsEmpty(Settings.GetInput("StartDueDate")))
            oQuery.Add("start_duedate", OAuthUtility.UrlEncode(Settings.GetInput("StartDueDate")));

         if (!StringHelper.IsEmpty(Settings.GetInput("StartModDate")))
            oQuery.Add("start_moddate", OAuthUtility.UrlEncode(Settings.GetInput("StartModDate")));

         // The plural input SummarizeColumnsBy is sent under the singular key summarize_column_by.
         if (!StringHelper.IsEmpty(Settings.GetInput("SummarizeColumnsBy")))
            oQuery.Add("summarize_column_by", OAuthUtility.UrlEncode(Settings.GetInput("SummarizeColumnsBy")));

         if (!StringHelper.IsEmpty(Settings.GetInput("Term")))
            oQuery.Add("term", OAuthUtility.UrlEncode(Settings.GetInput("Term")));

         if (!StringHelper.IsEmpty(Settings.GetInput("TransactionType")))
            oQuery.Add("transaction_type", OAuthUtility.UrlEncode(Settings.GetInput("TransactionType")));

         if (!StringHelper.IsEmpty(Settings.GetInput("Vendor")))
            oQuery.Add("vendor", OAuthUtility.UrlEncode(Settings.GetInput("Vendor")));

         // Base address choice: a non-empty baseurl input is used exactly as given and overrides
         // usesandbox. Otherwise the sandbox host is chosen only when usesandbox is non-empty and
         // ToBool reads it as true, with false passed as the fallback. Any other case keeps the
         // production host.
         string sUrlBase = "https://quickbooks.api.intuit.com";
         if (StringHelper.IsEmpty(Settings.GetInput("baseurl")))
         {
            if (!StringHelper.IsEmpty(Settings.GetInput("usesandbox")))
            {
               if (StringHelper.ToBool(Settings.GetInput("usesandbox"), false))
               {
                  sUrlBase = "https://sandbox-quickbooks.api.intuit.com";
               }
            }
         }
         else
         {
            sUrlBase = Settings.GetInput("baseurl");
         }

         // With realmid 123 and reporttype MyReport the result is the base address followed by
         // /v3/company/123/reports/MyReport; both values pass through FormatPathValue first, and
         // the filters travel separately in oQuery.
         sUrl = sUrlBase + "/v3/company/" + StringHelper.FormatPathValue(Settings.GetInput("realmid")) + "/reports/" + StringHelper.FormatPathValue(Settings.GetInput("reporttype"));

         // minorversion is added after all filters, and its value is the same on every call
         // whatever the inputs.
         oQuery.Add("minorversion", "8");

         // The reply text returned here is the only data the rest of the method works from; the
         // qbedition input and the UseOAuth flag are handed to SendRequest unchanged.
         sXML = SendRequest(session, "GET", sUrl, oQuery, Settings.GetInput("qbedition"), "", this.UseOAuth);
         #endregion

         #region Convert response to rows
         // The parser reads its settings from the same context. As the code below uses the
         // entries, entry 1 holds the column definitions and entry 2 the row data; entry 0 is
         // never read.
         IntuitResponseParser oPop = new IntuitResponseParser(Settings);
         oPop.Parse("", "Report", sXML);

         bool bPushTypeRow = true;
         // The comparison ignores case, so only the value columns selects the column list; rows,
         // an empty value or any other text keeps row mode.
         if (!StringHelper.IsEmpty(Settings.GetInput("PushType")))
         {
            bPushTypeRow = !(Settings.GetInput("PushType").ToLower().Equals("columns"));
         }

         // Get(2) needs at least three entries, so a null list or one with two or fewer entries
         // throws in either mode, even though column mode reads only entry 1.
         if (oPop.GetEntries() != null && oPop.GetEntries().Count() > 2)
         {
            if (bPushTypeRow)
            {
               // The recursive writer pushes the rows itself, so nothing more is pushed here in
               // row mode.
               WriteRowValues(oPop.GetEntries().Get(2), Settings);
            }
            else
            {
               // Database table schemas
               ItemList<ReportColumn> toColumns = new ItemList<ReportColumn>();
               // Each child of entry 1 is treated as a top-level column node; CollectColumns
               // appends only leaf columns, in document order, and each top-level node starts with
               // an empty title path.
               for (int i = 0; i < oPop.GetEntries().Get(1).children.Count(); i++)
               {
                  CollectColumns(oPop.GetEntries().Get(1).children.Get(i), toColumns, "");
               }

               for (int i = 0; i < toColumns.Count(); i++)
               {
                  // Each pass sets the same two output names again, once per leaf column and in
                  // order.
                  Settings.SetOutput("columnname#", toColumns.Get(i).ColumnName);
                  Settings.SetOutput("columntype#", toColumns.Get(i).ColumnType);
               }

               // A single push emits the column list, and it still runs when no columns were
               // collected.
               Settings.Push();
            }
         }
         else
         {
            // Raised both when the parse yields no entries and when it yields too few to reach the
            // row entry at index 2.
            throw new OperationNotFoundException("A problem was encountered while retrieving the report. Unable to retrieve column metadata.");
         }

         #endregion
      }

      /// <summary>
      /// Walks one element tree depth first. An element pushes one output row when its direct
      /// ColData children carry value attributes. Values go to ColumnValue1, ColumnValue2 and on in
      /// the order met. colCount is local, so each nested element restarts its numbering at 1 and
      /// pushes separately. Nested rows are pushed as they are reached, before the enclosing
      /// element's own push.
      /// </summary>
      public void WriteRowValues(ElementNode io, IRequestContext o)
      {
         bool bPush = false;
         int colCount = 1;
         for (int r = 0; r < io.children.Count(); r++)
         {
            ElementNode row = io.children.Get(r);
            if (row.name.Equals("ColData"))
            {
               for (int c = 0; c < row.attributes.Count(); c++)
               {
                  if (row.attributes.Get(c).name.Equals("value"))
                  {
                     // The attribute's text is read from its prefix field. An empty value sets no
                     // output but still advances colCount, which keeps later values aligned with
                     // their columns: values A, empty, C give ColumnValue1 = A and ColumnValue3 =
                     // C, with ColumnValue2 left unset.
                     if (!StringHelper.IsEmpty(row.attributes.Get(c).prefix))
                     {
                        o.SetOutput("ColumnValue" + colCount, StringHelper.CleanValue(row.attributes.Get(c).prefix));
                     }
                     colCount++;
                     // Any value attribute, even an empty one, marks the element for a push, so an
                     // element whose values are all empty still pushes a row.
                     bPush = (!bPush) ? true : bPush;
                  }
               }
            }
            else
            {
               // Every child that is not ColData is searched recursively; grouping elements push
               // nothing themselves unless their own direct children carry values.
               WriteRowValues(row, o);
            }
         }

         // Elements with no value attributes among their direct ColData children push nothing, so
         // grouping elements add no blank rows.
         if (bPush)
            o.Push();
      }

      /// <summary>
      /// csv carries the titles of the enclosing column groups joined by underscores. Strings are
      /// immutable, so each recursive call works on its own copy and sibling columns never see each
      /// other's titles. Only leaves, meaning elements with no Columns child, become ReportColumn
      /// items; a group's own ColType is discarded.
      /// </summary>
      private void CollectColumns(ElementNode input, ItemList<ReportColumn> columns, string csv)
      {
         ElementNode columnsElement = null;
         string type = "";

         // A single pass over the children: if several Columns elements appear, the last one wins;
         // every ColTitle with text is appended to the path; ColType sets the type used if this
         // node is a leaf.
         for (int i = 0; i < input.children.Count(); i++)
         {
            ElementNode item = input.children.Get(i);
            if (item.name.Equals("Columns"))
            {
               columnsElement = item;
            }
            else if (item.name.Equals("ColTitle") && !StringHelper.IsEmpty(item.prefix))
            {
               // The underscore goes only between titles: a parent title Sales and a child title
               // Amount give Sales_Amount, while a lone title stays unchanged.
               if (csv.Length > 0)
               {
                  csv += "_";
               }
               csv += StringHelper.CleanValue(item.prefix);
            }
            else if (item.name.Equals("ColType"))
            {
               type = StringHelper.CleanValue(item.prefix);
            }
         }

         if (columnsElement != null)
         {
            // A group visits only its children named Column, handing each one the path built so
            // far; any other child of the Columns element is skipped.
            for (int i = 0; i < columnsElement.children.Count(); i++)
            {
               if (columnsElement.children.Get(i).name.Equals("Column"))
               {
                  CollectColumns(columnsElement.children.Get(i), columns, csv);
               }
            }
         }
         else
         {
            ReportColumn column = new ReportColumn();
            column.ColumnType = type;
            // A leaf with no title anywhere on its path is named after its type; for example,
            // ColType Money with no ColTitle gives a column named Money, and an empty type gives
            // an empty name. Otherwise the joined path goes through ToColumnName.
            if (StringHelper.IsEmpty(csv))
            {
               column.ColumnName = type;
            }
            else
            {
               column.ColumnName = StringHelper.ToColumnName(csv);
            }
            columns.Add(column);
         }
      }

      /// <summary>
      /// Returns the XML description of this operation for the host. The base class supplies the
      /// auth, company, query and connection parameter blocks, which come first. The report inputs
      /// follow, then the timeout, proxy and firewall inputs, and finally a wildcard output.
      /// </summary>
      public string GetInfoXml()
      {
         SchemaXmlBuilder oBuilder = new SchemaXmlBuilder();
         //Append the head of the info block.
         oBuilder.Append(
            "<rsb:info desc='Performs retrieve operations against QuickBooks. May be used to retrieve a specific object or several objects based on filter inputs.'>");

         //Add the properties that are applicable based on the action.
         oBuilder.Append(
            DataServiceConnector.AuthParameterXml +
            DataServiceConnector.CompanyParameterXml +
            DataServiceConnector.QueryParameterXml);

         //Add the input elements based on the action selected.
         oBuilder.Append(DataServiceConnector.ConnectionParameterXml);
         
         
         // The default of rows matches RunReport, which treats a missing PushType as row mode.
         oBuilder.Append("<rsb:input name=PushType                   desc=\"The type of push to execute. Select either columns or rows.\" values=\"columns,rows\" default=\"rows\" />");
         // ReportType and the filter inputs below describe what RunReport reads. RunReport does
         // not check any input against these values lists; it forwards any non-empty text.
         oBuilder.Append(
            "<rsb:input name=ReportType                 desc='The name of the report in QuickBooks. Casing does matter.' required=true />");
         oBuilder.Append(
            "<input name=\"Account\"                    desc=\"Filters report contents to include information for specified accounts. This is a comma separated list of one or more Item IDs.\"/>");
         oBuilder.Append(
            "<input name=\"AccountType\"                desc=\"Account type from which transactions are included in the report. This is a comma separated list including: Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard, OtherCurrentLiability, LongTermLiability, Equity, Income, CostOfGoodsSold, Expense, OtherIncome, OtherExpense, NonPosting.\"/>");
         oBuilder.Append(
            "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\"/>");
         oBuilder.Append(
            "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\"/>");
         oBuilder.Append("<input name=\"AgingPeriod\"                desc=\"The number of days in the aging period.\"/>");
         oBuilder.Append(
            "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"/>");
         oBuilder.Append(
            "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\"/>");
         oBuilder.Append(
            "<input name=\"BothAmount\"                 desc=\"Filters report contents to include information for specified transaction amount.\"/>");
         oBuilder.Append(
            "<input name=\"Class\"                      desc=\"Filters report contents to include information for specified classes if so configured in the company file. This is a comma separated list of one or more Class IDs.\"/>");
         oBuilder.Append(
            "<input name=\"Cleared\"                    desc=\"Filters report contents to include information for specified check status.\" values=\"Cleared,Uncleared,Reconciled,Deposited\"/>");
         oBuilder.Append(
            "<input name=\"Columns\"                    desc=\"Column types to be shown in the report. Check the specific report to get a full list of allowed column types.\"/>");
         // CreateDateMacro, DateMacro, DueDateMacro and ModDateMacro list the same range names, so
         // a change to one list should be made to all four.
         oBuilder.Append(
            "<input name=\"CreateDateMacro\"            desc=\"A predefined account create date range. Use this if you want the report to cover a standard date range when accounts were created. Otherwise, use the StartCreateDate and EndCreateDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\"/>");
         oBuilder.Append(
            "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list of one or more Customer IDs.\"/>");
         oBuilder.Append(
            "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\"/>");
         oBuilder.Append(
            "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list of one or more Department IDs.\"/>");
         oBuilder.Append(
            "<input name=\"DocNum\"                     desc=\"Filters report contents to include information for specified transaction number, as found in the docnum parameter of the transaction object\"/>");
         oBuilder.Append(
            "<input name=\"DueDateMacro\"               desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\"/>");
         oBuilder.Append(
            "<input name=\"Employee\"                   desc=\"Filters report contents to include information for specified employees. This is a comma separated list of one or more Item IDs.\"/>");
         oBuilder.Append(
            "<input name=\"EndCreateDate\"              desc=\"The endcreatedate account creation to include in the report. EndCreateDate must be greater than StartCreateDate.\"/>");
         oBuilder.Append(
            "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\"/>");
         oBuilder.Append(
            "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\"/>");
         oBuilder.Append(
            "<input name=\"EndModDate\"                 desc=\"The enddate of which accounts were modified. EndModDate must be greater than StartModDate.\"/>");
         oBuilder.Append(
            "<input name=\"GroupBy\"                    desc=\"The field in the transaction by which to group results.\" values=\"Name, Account, Transaction Type, Customer, Vendor, Employee, Location, Payment Method, Day, Week, Month, Quarter, Year, None\"/>");
         oBuilder.Append(
            "<input name=\"Item\"                       desc=\"Filters report contents to include information for specified items. This is a comma separated list of one or more Item IDs.\"/>");
         oBuilder.Append(
            "<input name=\"Memo\"                       desc=\"Filters report contents to include information for specified memo. One or more comma separated memo IDs\"/>");
         oBuilder.Append(
            "<input name=\"ModDateMacro\"               desc=\"A predefined report account modification date range. Use if you want the report to cover a standard report date range when accounts were modified; otherwise, use the StartModDate and EndModDate to cover an explicit report date range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\"/>");
         oBuilder.Append(
            "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\"/>");
         oBuilder.Append(
            "<input name=\"PastDue\"                    desc=\"Filters report contents based on minimum days past due.\"/>");
         oBuilder.Append(
            "<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\"/>");
         oBuilder.Append(
            "<input name=\"Printed\"                    desc=\"Filters report contents based on whether checks are printed or not.\" values=\"All,Printed,To_be_printed\"/>");
         oBuilder.Append("<input name=\"ReportDate\"                 desc=\"Start date to use for the report.\"/>");
         oBuilder.Append(
            "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\"/>");
         oBuilder.Append(
            "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\"/>");
         oBuilder.Append("<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\"/>");
         oBuilder.Append(
            "<input name=\"SourceAccount\"              desc=\"Filters report contents to include information for specified accounts. This is a comma separated list of one or more Account IDs.\"/>");
         oBuilder.Append(
            "<input name=\"SourceAccountType\"          desc=\"Account type from which transactions are included in the report. This is a comma separated list and may include: Bank,AccountsReceivable,OtherCurrentAsset,FixedAsset,OtherAsset,AccountsPayable,CreditCard,OtherCurrentLiability,LongTermLiability,Equity,Income,CostOfGoodsSold,Expense,OtherIncome,OtherExpense,NonPosting.\"/>");
         oBuilder.Append(
            "<input name=\"StartCreateDate\"            desc=\"The startcreatedate of account creation to include in the report. StartCreateDate must be less than EndCreateDate.\"/>");
         oBuilder.Append(
            "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\"/>");
         oBuilder.Append(
            "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\"/>");
         oBuilder.Append(
            "<input name=\"StartModDate\"               desc=\"The startdate of which accounts were modified. StartModDate must be less than EndModDate.\"/>");
         oBuilder.Append(
            "<input name=\"SummarizeColumnsBy\"         desc=\"The criteria by which to group the report results.\" values=\"Total,Month,Week,Days,Quarter,Year,Customers,Vendors,Classes,Departments,Employees,ProductsAndServices\"/>");
         oBuilder.Append(
            "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list of one or more Term IDs.\"/>");
         oBuilder.Append(
            "<input name=\"TransactionType\"            desc=\"Filters report based on transaction type.\" values=\"CreditCardCharge,Check,Invoice,ReceivePayment,JournalEntry,Bill,CreditCardCredit,VendorCredit,Credit,BillPaymentCheck,BillPaymentCreditCCharge,Transfer,Deposit,Statement,BillableCharge,TimeActivity,CashPurchase,SalesReceipt,CreditMemo,CreditRefund,Estimate,InventoryQuantityAdjustment,PurchaseOrder,GlobalTaxPayment,GlobalTaxAdjustment,Service Tax Refund,Service Tax Gross Adjustment,Service Tax Reversal,Service Tax Defer,Service Tax Partial Utilisation\"/>");
         oBuilder.Append(
            "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list of one or more Vendor IDs.\"/>");


         // RunReport itself reads none of the timeout, proxy or firewall inputs; several of them
         // name a related connection setting in their source attribute.
         oBuilder.Append(
            "<input name='timeout'           desc='The timeout, in seconds, for the operation to complete. Zero (0) means no timeout.' default='60' />");
         oBuilder.Append(
            "<input name='proxy_server'      desc='The IP address or host name of the proxy server used for the request.' source='proxy_server' />" +
            "<input name='proxy_auto'        desc='Whether or not the proxy should be detected from Windows system settings. This takes precedence over other proxy settings and is not available in Java.' source='proxy_auto' value='TRUE,FALSE' default='FALSE' />" +
            "<input name='proxy_port'        desc='The port number of the proxy server.' source='proxy_port' />" +
            "<input name='proxy_user'        desc='The user Id used to authenticate with the proxy server.' source='proxy_user' />" +
            "<input name='proxy_password'    desc='The password used to authenticate with the proxy server.' source='proxy_password' />" +
            "<input name='proxy_authscheme'  desc='The authentication scheme of the proxy server.'  values='BASIC, DIGEST, PROPRIETARY, NONE, NTLM' def='BASIC' />" +
            "<input name='proxy_authtoken'   desc='The proxy authentication token.' />" +
            "<input name='proxy_ssltype'     desc='The SSL type of the proxy server.'  values='AUTO, ALWAYS, NEVER, TUNNEL' def='AUTO'/>");
         oBuilder.Append(
            "<input name='firewall_server'   desc='The IP address or host name of the firewall.' source='firewall_host' />" +
            "<input name='firewall_port'     desc='The port number of the firewall.' source='firewall_port' />" +
            "<input name='firewall_user'     desc='The user Id used to authenticate with the firewall.' source='firewall_user' />" +
            "<input name='firewall_password' desc='The password used to authenticate with the firewall.' source='firewall_password' />" +
            "<input name='firewall_type'     desc='The type of the firewall.' values='NONE,TUNNEL,SOCKS4,SOCKS5' source='firewall_type' default='NONE'/>");

         // A single wildcard output covers every output, because row mode creates ColumnValue
         // names numbered per row and column mode sets columnname# and columntype#.
         oBuilder.Append("<output name='*' desc='*'/>");
         //Add the closing tag of the info block.
         oBuilder.Append("</rsb:info>");

         //Convert the builder to a string.
         string oBuf = oBuilder.ToString();

         //Return the tag to the caller.
         return oBuf;
      }
   }

   #region Implementation Classes : Public
   /// <summary>
   /// Holds one flattened column: ColumnName is the joined title path or, when there is no title,
   /// the type. Both fields default to empty strings.
   /// </summary>
   internal sealed class ReportColumn
   {
      public string ColumnName = "";
      public string ColumnType = "";
   }
   #endregion
}
