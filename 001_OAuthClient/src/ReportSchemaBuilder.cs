/*
 * Generates a report schema script file from column metadata that is fetched at run time. Execute
 * reads the report name, the type and a long list of optional filter inputs from the request. It
 * turns blank values into empty strings, rewrites the eight start and end date inputs as
 * yyyy-MM-dd, and copies every non-empty value onto pProperties before it requests the columns
 * with PushType set to "columns". From the first returned row it writes one read-only attr per
 * column, with names made unique by GetUniqueName, then input definitions chosen by report type,
 * each given a default by CreateInput when the caller supplied a value. It ends with a GET script
 * that maps ColumnValue1..N onto the attributes, writes the text under the report name with an
 * .rsd extension and sets the result outputs, while A returns a fixed description of the
 * operation.
 */
using System;
using System.IO;
using System.Security;

namespace OAuthClient {
  // A resource for executing and generating schema of a report
  internal class ReportSchemaBuilder : OperationBase, IOperation {
    /// <summary>
    /// Runs the whole build in one pass: set up pProperties, check the location and the name,
    /// gather and forward inputs, fetch the columns, build the XML in a SchemaXmlBuilder, write it
    /// and set the outputs. Each check that fails throws the exception built by
    /// SettingsLookup.CreateService with code "500". Because the file write comes after every one
    /// of those throws, a failed check leaves no schema file behind.
    /// </summary>
    public void Execute(IRequestContext pTable) {
      // Both fields are assigned before anything reads them: pProperties receives every forwarded
      // input and is passed to the metadata request, and pResource supplies the ReportType value
      // set as reporttype just before that request.
      pProperties = pTable.ng();
      pResource = pTable;
      // The FaultPaths message and code paths are registered on pProperties here, before the
      // metadata request below uses the same object.
      StringHelper.SetErrorPaths(pProperties, FaultPaths.ErrorMessagePaths, FaultPaths.ErrorCodePaths);
      // The "connection" value is cast to BaseDataConnection, so a value of another type throws
      // InvalidCastException here, before any report input is read.
      OAuthConnectionBuilder.ApplyOAuthSettings(pProperties, (BaseDataConnection)pTable.nf("connection"));

      // ReportName and ReportDescription are optional and get fallbacks below. ReportType is
      // always used: for the name fallback, for the summary or detail branch choice and for both
      // reporttype settings.
      String reportName = pTable.GetInput("ReportName");
      String reportDescription = pTable.GetInput("ReportDescription");
      String reportType = pTable.GetInput("ReportType");

      // use report type if report name is empty
      if (StringHelper.IsNullOrEmpty(reportName)) {
        // With no ReportName the type doubles as the name, so ReportType BalanceSheet yields the
        // file name BalanceSheet.rsd and the schema title BalanceSheet.
        reportName = reportType;
      }

      // use default description
      if (StringHelper.IsNullOrEmpty(reportDescription)) {
        // The fallback text ends with the report type. A period is appended when the description
        // is written into the info element, so the default reads as one sentence ending in the
        // type and a period.
        reportDescription = "The QuickBooks report " + reportType;
      }

      // get connection specific parameters
      ConnectionService langService = (ConnectionService)pTable.nR("language.service");
      ResultRow connectionInfo = langService.Oq("_connection");

      // set schema location
      String schemaLocation = connectionInfo.GetValue("location");
      // Location must be non-empty. A missing or empty value stops the build with error 500 before
      // the report name is validated, so a bad name is only reported once a Location is set.
      if (StringHelper.IsNullOrEmpty(schemaLocation)) {
        throw SettingsLookup.CreateService("500", "Please set the Location connection string property. The Location is the folder where schema files are created and it must be specified to define new schemas.", new object[0]);
      }

      // continue to set schema location
      String rsdFileName = reportName + ".rsd";
      // The file name is validated before it is appended to the location. IndexOfAny rejects any
      // character from Path.GetInvalidFileNameChars. The GetFileName comparison rejects anything
      // with a directory part: for "sub/Sales.rsd" GetFileName returns "Sales.rsd", which differs
      // from the input, so the name is refused.
      if (rsdFileName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 || Path.GetFileName(rsdFileName) != rsdFileName) {
        throw SettingsLookup.CreateService("500", "The report name must be a valid file name without folder separators.", new object[0]);
      }
      // Location and file name are joined by plain concatenation, with no separator added. This
      // joined path is used only in the schemafile output and the final message; the write itself
      // is given rsdFileName alone.
      schemaLocation += rsdFileName;

      // get inputs from a SQL statement
      String account = StringHelper.IsNullOrEmpty(pTable.GetInput("Account")) ? "" : pTable.GetInput("Account");
      // Like the Account line above, every optional input is read with the same pattern: a null or
      // empty GetInput result becomes "", so later code can test with IsNullOrEmpty and pass the
      // value to CreateInput without a null check. GetInput is called twice per input, once for
      // the test and once for the value.
      String accountType = StringHelper.IsNullOrEmpty(pTable.GetInput("AccountType")) ? "" : pTable.GetInput("AccountType");
      String accountingMethod = StringHelper.IsNullOrEmpty(pTable.GetInput("AccountingMethod")) ? "" : pTable.GetInput("AccountingMethod");
      String agingMethod = StringHelper.IsNullOrEmpty(pTable.GetInput("AgingMethod")) ? "" : pTable.GetInput("AgingMethod");
      String agingPeriod = StringHelper.IsNullOrEmpty(pTable.GetInput("AgingPeriod")) ? "" : pTable.GetInput("AgingPeriod");
      String APPaid = StringHelper.IsNullOrEmpty(pTable.GetInput("APPaid")) ? "" : pTable.GetInput("APPaid");
      String ARPaid = StringHelper.IsNullOrEmpty(pTable.GetInput("ARPaid")) ? "" : pTable.GetInput("ARPaid");
      String bothAmount = StringHelper.IsNullOrEmpty(pTable.GetInput("BothAmount")) ? "" : pTable.GetInput("BothAmount");
      // The Class input is held in class_ because class is a reserved word in C#.
      String class_ = StringHelper.IsNullOrEmpty(pTable.GetInput("Class")) ? "" : pTable.GetInput("Class");
      String cleared = StringHelper.IsNullOrEmpty(pTable.GetInput("Cleared")) ? "" : pTable.GetInput("Cleared");
      String columns = StringHelper.IsNullOrEmpty(pTable.GetInput("Columns")) ? "" : pTable.GetInput("Columns");
      String createDateMacro = StringHelper.IsNullOrEmpty(pTable.GetInput("CreateDateMacro")) ? "" : pTable.GetInput("CreateDateMacro");
      String customer = StringHelper.IsNullOrEmpty(pTable.GetInput("Customer")) ? "" : pTable.GetInput("Customer");
      String dateMacro = StringHelper.IsNullOrEmpty(pTable.GetInput("DateMacro")) ? "" : pTable.GetInput("DateMacro");
      String department = StringHelper.IsNullOrEmpty(pTable.GetInput("Department")) ? "" : pTable.GetInput("Department");
      String docNum = StringHelper.IsNullOrEmpty(pTable.GetInput("DocNum")) ? "" : pTable.GetInput("DocNum");
      String dueDateMacro = StringHelper.IsNullOrEmpty(pTable.GetInput("DueDateMacro")) ? "" : pTable.GetInput("DueDateMacro");
      String employee = StringHelper.IsNullOrEmpty(pTable.GetInput("Employee")) ? "" : pTable.GetInput("Employee");
      String endCreateDate = StringHelper.IsNullOrEmpty(pTable.GetInput("EndCreateDate")) ? "" : pTable.GetInput("EndCreateDate");
      String endDate = StringHelper.IsNullOrEmpty(pTable.GetInput("EndDate")) ? "" : pTable.GetInput("EndDate");
      String endDueDate = StringHelper.IsNullOrEmpty(pTable.GetInput("EndDueDate")) ? "" : pTable.GetInput("EndDueDate");
      String endModDate = StringHelper.IsNullOrEmpty(pTable.GetInput("EndModDate")) ? "" : pTable.GetInput("EndModDate");
      String groupBy = StringHelper.IsNullOrEmpty(pTable.GetInput("GroupBy")) ? "" : pTable.GetInput("GroupBy");
      String item = StringHelper.IsNullOrEmpty(pTable.GetInput("Item")) ? "" : pTable.GetInput("Item");
      String memo = StringHelper.IsNullOrEmpty(pTable.GetInput("Memo")) ? "" : pTable.GetInput("Memo");
      String modDateMacro = StringHelper.IsNullOrEmpty(pTable.GetInput("ModDateMacro")) ? "" : pTable.GetInput("ModDateMacro");
      String numPeriods = StringHelper.IsNullOrEmpty(pTable.GetInput("NumPeriods")) ? "" : pTable.GetInput("NumPeriods");
      String pastDue = StringHelper.IsNullOrEmpty(pTable.GetInput("PastDue")) ? "" : pTable.GetInput("PastDue");
      String paymentMethod = StringHelper.IsNullOrEmpty(pTable.GetInput("PaymentMethod")) ? "" : pTable.GetInput("PaymentMethod");
      String printed = StringHelper.IsNullOrEmpty(pTable.GetInput("Printed")) ? "" : pTable.GetInput("Printed");
      String reportDate = StringHelper.IsNullOrEmpty(pTable.GetInput("ReportDate")) ? "" : pTable.GetInput("ReportDate");
      String shipVia = StringHelper.IsNullOrEmpty(pTable.GetInput("ShipVia")) ? "" : pTable.GetInput("ShipVia");
      String sortBy = StringHelper.IsNullOrEmpty(pTable.GetInput("SortBy")) ? "" : pTable.GetInput("SortBy");
      String sortOrder = StringHelper.IsNullOrEmpty(pTable.GetInput("SortOrder")) ? "" : pTable.GetInput("SortOrder");
      String sourceAccount = StringHelper.IsNullOrEmpty(pTable.GetInput("SourceAccount")) ? "" : pTable.GetInput("SourceAccount");
      String sourceAccountType = StringHelper.IsNullOrEmpty(pTable.GetInput("SourceAccountType")) ? "" : pTable.GetInput("SourceAccountType");
      String startCreateDate = StringHelper.IsNullOrEmpty(pTable.GetInput("StartCreateDate")) ? "" : pTable.GetInput("StartCreateDate");
      String startDate = StringHelper.IsNullOrEmpty(pTable.GetInput("StartDate")) ? "" : pTable.GetInput("StartDate");
      String startDueDate = StringHelper.IsNullOrEmpty(pTable.GetInput("StartDueDate")) ? "" : pTable.GetInput("StartDueDate");
      String startModDate = StringHelper.IsNullOrEmpty(pTable.GetInput("StartModDate")) ? "" : pTable.GetInput("StartModDate");
      String summarizeColumnsBy = StringHelper.IsNullOrEmpty(pTable.GetInput("SummarizeColumnsBy")) ? "" : pTable.GetInput("SummarizeColumnsBy");
      String term = StringHelper.IsNullOrEmpty(pTable.GetInput("Term")) ? "" : pTable.GetInput("Term");
      String transactionType = StringHelper.IsNullOrEmpty(pTable.GetInput("TransactionType")) ? "" : pTable.GetInput("TransactionType");
      String vendor = StringHelper.IsNullOrEmpty(pTable.GetInput("Vendor")) ? "" : pTable.GetInput("Vendor");
   

      // fix date format
      if (!StringHelper.IsNullOrEmpty(endCreateDate)) {
        // Each supplied date is parsed by KeyGenerator.Parse and rewritten in yyyy-MM-dd form. The
        // value forwarded to pProperties and the default written into the schema therefore share
        // that one format. Only the eight Start and End date inputs are treated this way;
        // ReportDate is passed through as given.
        endCreateDate = KeyGenerator.Parse(endCreateDate, false, true).Format("yyyy-MM-dd");
      }
      if (!StringHelper.IsNullOrEmpty(endDate)) {
        endDate = KeyGenerator.Parse(endDate, false, true).Format("yyyy-MM-dd");
      }
      if (!StringHelper.IsNullOrEmpty(endDueDate)) {
        endDueDate = KeyGenerator.Parse(endDueDate, false, true).Format("yyyy-MM-dd");
      }
      if (!StringHelper.IsNullOrEmpty(endModDate)) {
        endModDate = KeyGenerator.Parse(endModDate, false, true).Format("yyyy-MM-dd");
      }
      if (!StringHelper.IsNullOrEmpty(startCreateDate)) {
        startCreateDate = KeyGenerator.Parse(startCreateDate, false, true).Format("yyyy-MM-dd");
      }
      if (!StringHelper.IsNullOrEmpty(startDate)) {
        startDate = KeyGenerator.Parse(startDate, false, true).Format("yyyy-MM-dd");
      }
      if (!StringHelper.IsNullOrEmpty(startDueDate)) {
        startDueDate = KeyGenerator.Parse(startDueDate, false, true).Format("yyyy-MM-dd");
      }
      if (!StringHelper.IsNullOrEmpty(startModDate)) {
        startModDate = KeyGenerator.Parse(startModDate, false, true).Format("yyyy-MM-dd");
      }

      // set SQL language inputs
      if (!StringHelper.IsNullOrEmpty(account)) pProperties.SetValue("Account", account);
      // As with Account above, only non-empty inputs are copied onto pProperties, so an input the
      // caller left blank is absent rather than set to "". Date inputs are copied after they are
      // rewritten, because this block runs after the date block.
      if (!StringHelper.IsNullOrEmpty(accountType)) pProperties.SetValue("AccountType", accountType);
      if (!StringHelper.IsNullOrEmpty(accountingMethod)) pProperties.SetValue("AccountingMethod", accountingMethod);
      if (!StringHelper.IsNullOrEmpty(agingMethod)) pProperties.SetValue("AgingMethod", agingMethod);
      if (!StringHelper.IsNullOrEmpty(agingPeriod)) pProperties.SetValue("AgingPeriod", agingPeriod);
      if (!StringHelper.IsNullOrEmpty(APPaid)) pProperties.SetValue("APPaid", APPaid);
      if (!StringHelper.IsNullOrEmpty(ARPaid)) pProperties.SetValue("ARPaid", ARPaid);
      if (!StringHelper.IsNullOrEmpty(bothAmount)) pProperties.SetValue("BothAmount", bothAmount);
      if (!StringHelper.IsNullOrEmpty(class_)) pProperties.SetValue("Class", class_);
      if (!StringHelper.IsNullOrEmpty(cleared)) pProperties.SetValue("Cleared", cleared);
      if (!StringHelper.IsNullOrEmpty(columns)) pProperties.SetValue("Columns", columns);
      if (!StringHelper.IsNullOrEmpty(createDateMacro)) pProperties.SetValue("CreateDateMacro", createDateMacro);
      if (!StringHelper.IsNullOrEmpty(customer)) pProperties.SetValue("Customer", customer);
      if (!StringHelper.IsNullOrEmpty(dateMacro)) pProperties.SetValue("DateMacro", dateMacro);
      if (!StringHelper.IsNullOrEmpty(department)) pProperties.SetValue("Department", department);
      if (!StringHelper.IsNullOrEmpty(docNum)) pProperties.SetValue("DocNum", docNum);
      if (!StringHelper.IsNullOrEmpty(dueDateMacro)) pProperties.SetValue("DueDateMacro", dueDateMacro);
      if (!StringHelper.IsNullOrEmpty(employee)) pProperties.SetValue("Employee", employee);
      if (!StringHelper.IsNullOrEmpty(endCreateDate)) pProperties.SetValue("EndCreateDate", endCreateDate);
      if (!StringHelper.IsNullOrEmpty(endDate)) pProperties.SetValue("EndDate", endDate);
      if (!StringHelper.IsNullOrEmpty(endDueDate)) pProperties.SetValue("EndDueDate", endDueDate);
      if (!StringHelper.IsNullOrEmpty(endModDate)) pProperties.SetValue("EndModDate", endModDate);
      if (!StringHelper.IsNullOrEmpty(groupBy)) pProperties.SetValue("GroupBy", groupBy);
      if (!StringHelper.IsNullOrEmpty(item)) pProperties.SetValue("Item", item);
      if (!StringHelper.IsNullOrEmpty(memo)) pProperties.SetValue("Memo", memo);
      if (!StringHelper.IsNullOrEmpty(modDateMacro)) pProperties.SetValue("ModDateMacro", modDateMacro);
      if (!StringHelper.IsNullOrEmpty(numPeriods)) pProperties.SetValue("NumPeriods", numPeriods);
      if (!StringHelper.IsNullOrEmpty(pastDue)) pProperties.SetValue("PastDue", pastDue);
      if (!StringHelper.IsNullOrEmpty(paymentMethod)) pProperties.SetValue("PaymentMethod", paymentMethod);
      if (!StringHelper.IsNullOrEmpty(printed)) pProperties.SetValue("Printed", printed);
      if (!StringHelper.IsNullOrEmpty(reportDate)) pProperties.SetValue("ReportDate", reportDate);
      if (!StringHelper.IsNullOrEmpty(shipVia)) pProperties.SetValue("ShipVia", shipVia);
      if (!StringHelper.IsNullOrEmpty(sortBy)) pProperties.SetValue("SortBy", sortBy);
      if (!StringHelper.IsNullOrEmpty(sortOrder)) pProperties.SetValue("SortOrder", sortOrder);
      if (!StringHelper.IsNullOrEmpty(sourceAccount)) pProperties.SetValue("SourceAccount", sourceAccount);
      if (!StringHelper.IsNullOrEmpty(sourceAccountType)) pProperties.SetValue("SourceAccountType", sourceAccountType);
      if (!StringHelper.IsNullOrEmpty(startCreateDate)) pProperties.SetValue("StartCreateDate", startCreateDate);
      if (!StringHelper.IsNullOrEmpty(startDate)) pProperties.SetValue("StartDate", startDate);
      if (!StringHelper.IsNullOrEmpty(startDueDate)) pProperties.SetValue("StartDueDate", startDueDate);
      if (!StringHelper.IsNullOrEmpty(startModDate)) pProperties.SetValue("StartModDate", startModDate);
      if (!StringHelper.IsNullOrEmpty(summarizeColumnsBy)) pProperties.SetValue("SummarizeColumnsBy", summarizeColumnsBy);
      if (!StringHelper.IsNullOrEmpty(term)) pProperties.SetValue("Term", term);
      if (!StringHelper.IsNullOrEmpty(transactionType)) pProperties.SetValue("TransactionType", transactionType);
      if (!StringHelper.IsNullOrEmpty(vendor)) pProperties.SetValue("Vendor", vendor);

      // set operation specific inputs and outputs
      pProperties.SetValue("reporttype", pResource.GetInput("ReportType"));
      // The reporttype set above reads ReportType again through pResource, which is the same
      // object as pTable, so it equals reportType. PushType is set last, after every filter input,
      // so the request made on the next line sees the complete set.
      pProperties.SetValue("PushType", "columns");

      // Only the first row of the result is read. Its "columnname" and "columntype" lists are
      // indexed together by column position, both in the attribute loop and in the GET script loop
      // below.
      ResultRow[] columnsResult = ((IRequestHandler)pTable).xg(new QuickBooksReport(), pProperties);
      // A null or empty array stops the build with error 500. An array whose first row reports
      // zero columns passes this check and yields a schema with no attr elements and no per-column
      // sets.
      if (columnsResult == null || columnsResult.Length == 0)
        throw SettingsLookup.CreateService("500", "A problem was encountered while creating the report schema. Unable to retrieve column metadata.", new object[0]);

      // create the new schema file
      SchemaXmlBuilder schema = new SchemaXmlBuilder();
      // The root element declares the rsb and xs prefixes that every later element uses. The info
      // element that follows passes the name and the description through SecurityElement.Escape,
      // which replaces <, >, &, " and ' with entities, so a quote in user text cannot end the
      // attribute early.
      schema.Append("<rsb:script xmlns:rsb=\"urn:schemas-report-script\" xmlns:xs=\"http://www.w3.org/2001/XMLSchema\">\r\n");

      // create the info section
      schema.Append("  <rsb:info title=\"" + SecurityElement.Escape(reportName) + "\" description=\"" + SecurityElement.Escape(reportDescription) + ".\">\r\n");

      // create attributes from columns
      String attribute = "    ";
      // columnNames holds lower-cased names for case-insensitive duplicate tests. attrNames holds
      // the same names in their original case and in the same order, so attrNames[i] matches
      // column i in the GET script loop.
      NodeList<String> columnNames = new NodeList<String>();
      NodeList<String> attrNames = new NodeList<String>();
      // The loop bound is the "columnname" count, and "columntype" is read at the same index, so
      // both lists are expected to have equal length.
      for (int i = 0; i < columnsResult[0].GetCount("columnname"); i++) {
        string colName = columnsResult[0].GetValueAt("columnname", i).ToString();
        string colType = columnsResult[0].GetValueAt("columntype", i).ToString();

        // Names are made unique before they are stored, so every earlier name takes part in the
        // test: columns Amount, amount and Amount become Amount, amount2 and Amount3.
        colName = GetUniqueName(columnNames, colName);
        columnNames.Add(colName.ToLower());
        attrNames.Add(colName);
        // Every column defaults to xs:type string. Only a column type exactly equal to "Money"
        // (ordinal, case-sensitive) is declared double.
        string type = "string";

        if (colType.Equals("Money"))
          type = "double";
        // Name and type are escaped once and reused, since the name appears twice in the attr line
        // and the type once.
        string colNameXml = SecurityElement.Escape(colName);
        string colTypeXml = SecurityElement.Escape(colType);
        // Each attr is read-only, and its desc is built from the escaped name and type. For
        // example, a Money column named Total gives xs:type="double" and desc="A column for Total
        // containing Money data.".
        schema.Append(attribute + "<attr name=\"" + colNameXml + "\" xs:type=\"" + type + "\" readonly=\"true\" desc=\"A column for " + colNameXml + " containing " + colTypeXml + " data.\" />\r\n");
      }
      schema.Append("\r\n");


      #region Create Input Definitions for Summary Reports

      // Types are matched with String.Equals, which is ordinal and case-sensitive, so
      // "balancesheet" misses this list and falls into the detail branch. Exactly fifteen types
      // count as summary reports, and each gets DateMacro. The nested tests below add more inputs
      // per type: AgedPayables ends up with DateMacro, ReportDate, Customer, Department, Vendor,
      // Item, AgingMethod and NumPeriods, in that order.
      if ((reportType.Equals("AgedPayables")
  || reportType.Equals("AgedReceivables")
  || reportType.Equals("BalanceSheet")
  || reportType.Equals("CashFlow")
  || reportType.Equals("ClassSales")
  || reportType.Equals("CustomerBalance")
  || reportType.Equals("CustomerIncome")
  || reportType.Equals("CustomerSales")
  || reportType.Equals("DepartmentSales")
  || reportType.Equals("ItemSales")
  || reportType.Equals("InventoryValuationSummary")
  || reportType.Equals("ProfitAndLoss")
  || reportType.Equals("TrialBalance")
  || reportType.Equals("VendorBalance")
  || reportType.Equals("VendorExpenses"))) {
        //DateMacro
        schema.Append(CreateInput(attribute + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
        // The nested tests are separate ifs, not else-ifs, so one type can collect inputs from
        // several of them. The order of these blocks fixes the order of the input elements in the
        // file.
        if (reportType.Equals("BalanceSheet")
  || reportType.Equals("CashFlow")
  || reportType.Equals("ClassSales")
  || reportType.Equals("CustomerIncome")
  || reportType.Equals("CustomerSales")
  || reportType.Equals("DepartmentSales")
  || reportType.Equals("ItemSales")
  || reportType.Equals("ProfitAndLoss")
  || reportType.Equals("TrialBalance")
  || reportType.Equals("VendorExpenses")) {
          //StartDate
          schema.Append(CreateInput(attribute + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
          //EndDate
          schema.Append(CreateInput(attribute + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
        }
        // This ReportDate list and the StartDate/EndDate list above do not overlap, and together
        // they cover all fifteen summary types. Each summary type therefore gets exactly one of
        // the two date forms.
        if (reportType.Equals("AgedPayables")
    || reportType.Equals("AgedReceivables")
    || reportType.Equals("CustomerBalance")
    || reportType.Equals("InventoryValuationSummary")
    || reportType.Equals("VendorBalance")) {
          //ReportDate
          schema.Append(CreateInput(attribute + "<input name=\"ReportDate\"                 desc=\"Start date to use for the report.\" {0}/>\r\n", reportDate));
        }
        // The values attribute lists Cash and Accrual, but CreateInput inserts the caller's value
        // as the default without comparing it to that list.
        if (reportType.Equals("BalanceSheet")
    || reportType.Equals("ClassSales")
    || reportType.Equals("CustomerBalance")
    || reportType.Equals("CustomerIncome")
    || reportType.Equals("CustomerSales")
    || reportType.Equals("DepartmentSales")
    || reportType.Equals("ItemSales")
    || reportType.Equals("ProfitAndLoss")
    || reportType.Equals("TrialBalance")
    || reportType.Equals("VendorBalance")) {
          //AccountingMethod
          schema.Append(CreateInput(attribute + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
        }
        // Customer and Department always appear together. The summary types CustomerBalance,
        // CustomerSales, InventoryValuationSummary, TrialBalance and VendorBalance get neither of
        // them.
        if (reportType.Equals("AgedPayables")
    || reportType.Equals("AgedReceivables")
    || reportType.Equals("BalanceSheet")
    || reportType.Equals("CashFlow")
    || reportType.Equals("ClassSales")
    || reportType.Equals("CustomerIncome")
    || reportType.Equals("DepartmentSales")
    || reportType.Equals("ItemSales")
    || reportType.Equals("ProfitAndLoss")
    || reportType.Equals("VendorExpenses")) {
          //Customer
          schema.Append(CreateInput(attribute + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list of one or more Customer IDs.\" {0}/>\r\n", customer));
          //Department
          schema.Append(CreateInput(attribute + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list of one or more Department IDs.\" {0}/>\r\n", department));
        }
        // Vendor is offered to eight summary types. AgedPayables is among them and AgedReceivables
        // is not.
        if (reportType.Equals("AgedPayables")
    || reportType.Equals("BalanceSheet")
    || reportType.Equals("CashFlow")
    || reportType.Equals("CustomerBalance")
    || reportType.Equals("CustomerIncome")
    || reportType.Equals("ProfitAndLoss")
    || reportType.Equals("VendorBalance")
    || reportType.Equals("VendorExpenses")) {
          //Vendor
          schema.Append(CreateInput(attribute + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list of one or more Vendor IDs.\" {0}/>\r\n", vendor));
        }
        // Class goes to the same types as Customer and Department above, except AgedPayables and
        // AgedReceivables.
        if (reportType.Equals("BalanceSheet")
    || reportType.Equals("CashFlow")
    || reportType.Equals("ClassSales")
    || reportType.Equals("CustomerIncome")
    || reportType.Equals("DepartmentSales")
    || reportType.Equals("ItemSales")
    || reportType.Equals("ProfitAndLoss")
    || reportType.Equals("VendorExpenses")) {
          //Class
          schema.Append(CreateInput(attribute + "<input name=\"Class\"                      desc=\"Filters report contents to include information for specified classes if so configured in the company file. This is a comma separated list of one or more Class IDs.\" {0}/>\r\n", class_));
        }
        // Item is offered to ten summary types. Among the detail types below, only TransactionList
        // gets it.
        if (reportType.Equals("AgedPayables")
    || reportType.Equals("BalanceSheet")
    || reportType.Equals("CashFlow")
    || reportType.Equals("ClassSales")
    || reportType.Equals("CustomerBalance")
    || reportType.Equals("CustomerIncome")
    || reportType.Equals("DepartmentSales")
    || reportType.Equals("ItemSales")
    || reportType.Equals("InventoryValuationSummary")
    || reportType.Equals("ProfitAndLoss")) {
          //Item
          schema.Append(CreateInput(attribute + "<input name=\"Item\"                       desc=\"Filters report contents to include information for specified items. This is a comma separated list of one or more Item IDs.\" {0}/>\r\n", item));
        }
        // Among summary types, Term appears for CustomerIncome alone.
        if (reportType.Equals("CustomerIncome")) {
          //Term
          schema.Append(CreateInput(attribute + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list of one or more Term IDs.\" {0}/>\r\n", term));
        }
        // ItemSales is the only summary type with due-date inputs, and it already has StartDate
        // and EndDate from the earlier block, so it carries both date ranges.
        if (reportType.Equals("ItemSales")) {
          //StartDueDate
          schema.Append(CreateInput(attribute + "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\" {0}/>\r\n", startDueDate));
          //EndDueDate
          schema.Append(CreateInput(attribute + "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\" {0}/>\r\n", endDueDate));
        }
        // Only the two aged summary types get AgingMethod and NumPeriods. AgingMethod offers
        // Report_Date or Current.
        if (reportType.Equals("AgedPayables")
    || reportType.Equals("AgedReceivables")) {
          //AgingMethod
          schema.Append(CreateInput(attribute + "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\" {0}/>\r\n", agingMethod));
          //NumPeriods
          schema.Append(CreateInput(attribute + "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\" {0}/>\r\n", numPeriods));
        }
        // CustomerBalance gets ARPaid and VendorBalance gets APPaid. Their values lists hold the
        // same three words in a different order.
        if (reportType.Equals("CustomerBalance")) {
          //ARPaid
          schema.Append(CreateInput(attribute + "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\" {0}/>\r\n", ARPaid));
        }
        if (reportType.Equals("VendorBalance")) {
          //APPaid
          schema.Append(CreateInput(attribute + "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"  {0}/>\r\n", APPaid));
        }
      }
    #endregion
      #region Create Input Definitions for Detail Reports
      else {
        // Every type outside the summary list lands in this branch. The two top-level tests here
        // are not chained, but their type lists do not overlap, so at most one runs. A type in
        // neither list, such as an unlisted or differently cased name, gets no input elements at
        // all, and the rest of the file is still written.
        if (reportType.Equals("AgedPayableDetail")
  || reportType.Equals("AgedReceivableDetail")
  || reportType.Equals("VendorBalanceDetail")
  || reportType.Equals("CustomerBalanceDetail")) {
          //StartDueDate
          schema.Append(CreateInput(attribute + "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\" {0}/>\r\n", startDueDate));
          //EndDueDate
          schema.Append(CreateInput(attribute + "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\" {0}/>\r\n", endDueDate));
          //ReportDate
          schema.Append(CreateInput(attribute + "<input name=\"ReportDate\"                 desc=\"Start date to use for the report.\" {0}/>\r\n", reportDate));
          // The four balance-detail types share StartDueDate, EndDueDate and ReportDate, and this
          // else-if chain adds the inputs for each type. VendorBalanceDetail ends with twelve
          // inputs: the three shared ones plus AccountingMethod, APPaid, DateMacro, Department,
          // DueDateMacro, SortBy, SortOrder, Term and Vendor.
          if (reportType.Equals("VendorBalanceDetail")) {
            //AccountingMethod
            schema.Append(CreateInput(attribute + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
            //APPaid
            schema.Append(CreateInput(attribute + "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"  {0}/>\r\n", APPaid));
            //DateMacro
            schema.Append(CreateInput(attribute + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
            //Department
            schema.Append(CreateInput(attribute + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list of one or more Department IDs.\" {0}/>\r\n", department));
            //DueDateMacro
            schema.Append(CreateInput(attribute + "<input name=\"DueDateMacro\"               desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dueDateMacro));
            //SortBy
            schema.Append(CreateInput(attribute + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
            //SortOrder
            schema.Append(CreateInput(attribute + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
            //Term
            schema.Append(CreateInput(attribute + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list of one or more Term IDs.\" {0}/>\r\n", term));
            //Vendor
            schema.Append(CreateInput(attribute + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list of one or more Vendor IDs.\" {0}/>\r\n", vendor));
          }
          else if (reportType.Equals("CustomerBalanceDetail")) {
            //AgingMethod
            schema.Append(CreateInput(attribute + "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\" {0}/>\r\n", agingMethod));
            //ARPaid
            schema.Append(CreateInput(attribute + "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\" {0}/>\r\n", ARPaid));
            //Customer
            schema.Append(CreateInput(attribute + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list of one or more Customer IDs.\" {0}/>\r\n", customer));
            //Department
            schema.Append(CreateInput(attribute + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list of one or more Department IDs.\" {0}/>\r\n", department));
            //ShipVia
            schema.Append(CreateInput(attribute + "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\" {0}/>\r\n", shipVia));
            //SortBy
            schema.Append(CreateInput(attribute + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
            //SortOrder
            schema.Append(CreateInput(attribute + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
            //Term
            schema.Append(CreateInput(attribute + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list of one or more Term IDs.\" {0}/>\r\n", term));
          }
          else if (reportType.Equals("AgedReceivableDetail")) {
            //AgingPeriod
            schema.Append(CreateInput(attribute + "<input name=\"AgingPeriod\"                desc=\"The number of days in the aging period.\" {0}/>\r\n", agingPeriod));
            //AgingMethod
            schema.Append(CreateInput(attribute + "<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\" {0}/>\r\n", agingMethod));
            //Customer
            schema.Append(CreateInput(attribute + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list of one or more Customer IDs.\" {0}/>\r\n", customer));
            //NumPeriods
            schema.Append(CreateInput(attribute + "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\" {0}/>\r\n", numPeriods));
            //PastDue
            schema.Append(CreateInput(attribute + "<input name=\"PastDue\"                    desc=\"Filters report contents based on minimum days past due.\" {0}/>\r\n", pastDue));
            //ShipVia
            schema.Append(CreateInput(attribute + "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\" {0}/>\r\n", shipVia));
            //Term
            schema.Append(CreateInput(attribute + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list of one or more Term IDs.\" {0}/>\r\n", term));
          }
          else if (reportType.Equals("AgedPayableDetail")) {
            //AccountingMethod
            schema.Append(CreateInput(attribute + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
            //AgingPeriod
            schema.Append(CreateInput(attribute + "<input name=\"AgingPeriod\"                desc=\"The number of days in the aging period.\" {0}/>\r\n", agingPeriod));
            //NumPeriods
            schema.Append(CreateInput(attribute + "<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\" {0}/>\r\n", numPeriods));
            //PastDue
            schema.Append(CreateInput(attribute + "<input name=\"PastDue\"                    desc=\"Filters report contents based on minimum days past due.\" {0}/>\r\n", pastDue));
            //ShipVia
            schema.Append(CreateInput(attribute + "<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\" {0}/>\r\n", shipVia));
            //Term
            schema.Append(CreateInput(attribute + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list of one or more Term IDs.\" {0}/>\r\n", term));
            //Vendor
            schema.Append(CreateInput(attribute + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list of one or more Vendor IDs.\" {0}/>\r\n", vendor));
          }
        }

        // ProfitAndLossDetail, GeneralLedger and TransactionList share eleven inputs, StartDate
        // through Department, which are written before the extras for each type. The
        // SourceAccountType description is split over two joined string literals, and its {0} sits
        // in the second part. String.Format only sees the joined string, so that split does not
        // matter.
        if (reportType.Equals("ProfitAndLossDetail")
  || reportType.Equals("GeneralLedger")
  || reportType.Equals("TransactionList")) {
          //StartDate
          schema.Append(CreateInput(attribute + "<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\" {0}/>\r\n", startDate));
          //EndDate
          schema.Append(CreateInput(attribute + "<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\" {0}/>\r\n", endDate));
          //DateMacro
          schema.Append(CreateInput(attribute + "<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dateMacro));
          //AccountingMethod
          schema.Append(CreateInput(attribute + "<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\" {0}/>\r\n", accountingMethod));
          //SourceAccountType
          schema.Append(CreateInput(attribute + "<input name=\"SourceAccountType\"          desc=\"Account type from which transactions are included in the report. This is a comma separated list and may include: Bank,AccountsReceivable,OtherCurrentAsset,FixedAsset,OtherAsset,AccountsPayable,CreditCard,OtherCurrentLiability,LongTermLiability,Equity,Income,CostOfGoodsSold,Expense,OtherIncome,OtherExpense," +
  "NonPosting.\" {0}/>\r\n", sourceAccountType));
          //SortBy
          schema.Append(CreateInput(attribute + "<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\" {0}/>\r\n", sortBy));
          //SortOrder
          schema.Append(CreateInput(attribute + "<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\" {0}/>\r\n", sortOrder));
          //Customer
          schema.Append(CreateInput(attribute + "<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list of one or more Customer IDs.\" {0}/>\r\n", customer));
          //Vendor
          schema.Append(CreateInput(attribute + "<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list of one or more Vendor IDs.\" {0}/>\r\n", vendor));
          //Class
          schema.Append(CreateInput(attribute + "<input name=\"Class\"                      desc=\"Filters report contents to include information for specified classes if so configured in the company file. This is a comma separated list of one or more Class IDs.\" {0}/>\r\n", class_));
          //Department
          schema.Append(CreateInput(attribute + "<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list of one or more Department IDs.\" {0}/>\r\n", department));

          // ProfitAndLossDetail adds Account, AccountType, Employee and PaymentMethod.
          // GeneralLedger adds Account, AccountType and SourceAccount. TransactionList adds
          // twenty-one more and is the only type whose schema uses the rewritten create and
          // modification dates as defaults.
          if (reportType.Equals("ProfitAndLossDetail")) {
            //Account
            schema.Append(CreateInput(attribute + "<input name=\"Account\"                    desc=\"Filters report contents to include information for specified accounts. This is a comma separated list of one or more Item IDs.\" {0}/>\r\n", account));
            //AccountType
            schema.Append(CreateInput(attribute + "<input name=\"AccountType\"                desc=\"Account type from which transactions are included in the report. This is a comma separated list including: Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard, OtherCurrentLiability, LongTermLiability, Equity, Income, CostOfGoodsSold, Expense, OtherIncome, OtherExpense, NonPosting.\" {0}/>\r\n", accountType));
            //Employee
            schema.Append(CreateInput(attribute + "<input name=\"Employee\"                   desc=\"Filters report contents to include information for specified employees. This is a comma separated list of one or more Item IDs.\" {0}/>\r\n", employee));
            //PaymentMethod
            schema.Append(CreateInput(attribute + "<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\" {0}/>\r\n", paymentMethod));
          }

          else if (reportType.Equals("GeneralLedger")) {
            //Account
            schema.Append(CreateInput(attribute + "<input name=\"Account\"                    desc=\"Filters report contents to include information for specified accounts. This is a comma separated list of one or more Item IDs.\" {0}/>\r\n", account));
            //AccountType
            schema.Append(CreateInput(attribute + "<input name=\"AccountType\"                desc=\"Account type from which transactions are included in the report. This is a comma separated list including: Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard, OtherCurrentLiability, LongTermLiability, Equity, Income, CostOfGoodsSold, Expense, OtherIncome, OtherExpense, NonPosting.\" {0}/>\r\n", accountType));
            //SourceAccount
            schema.Append(CreateInput(attribute + "<input name=\"SourceAccount\"              desc=\"Filters report contents to include information for specified accounts. This is a comma separated list of one or more Account IDs.\" {0}/>\r\n", sourceAccount));
          }
          else if (reportType.Equals("TransactionList")) {
            //APPaid
            schema.Append(CreateInput(attribute + "<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"  {0}/>\r\n", APPaid));
            //ARPaid
            schema.Append(CreateInput(attribute + "<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\" {0}/>\r\n", ARPaid));
            //BothAmount
            schema.Append(CreateInput(attribute + "<input name=\"BothAmount\"                 desc=\"Filters report contents to include information for specified transaction amount.\" {0}/>\r\n", bothAmount));
            //Cleared
            schema.Append(CreateInput(attribute + "<input name=\"Cleared\"                    desc=\"Filters report contents to include information for specified check status.\" values=\"Cleared,Uncleared,Reconciled,Deposited\" {0}/>\r\n", cleared));
            //CreateDateMacro
            schema.Append(CreateInput(attribute + "<input name=\"CreateDateMacro\"            desc=\"A predefined account create date range. Use this if you want the report to cover a standard date range when accounts were created. Otherwise, use the StartCreateDate and EndCreateDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", createDateMacro));
            //DocNum
            schema.Append(CreateInput(attribute + "<input name=\"DocNum\"                     desc=\"Filters report contents to include information for specified transaction number, as found in the docnum parameter of the transaction object\" {0}/>\r\n", docNum));
            //DueDateMacro
            schema.Append(CreateInput(attribute + "<input name=\"DueDateMacro\"               desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", dueDateMacro));
            //GroupBy
            schema.Append(CreateInput(attribute + "<input name=\"GroupBy\"                    desc=\"The field in the transaction by which to group results.\" values=\"Name, Account, Transaction Type, Customer, Vendor, Employee, Location, Payment Method, Day, Week, Month, Quarter, Year, None\" {0}/>\r\n", groupBy));
            //Item
            schema.Append(CreateInput(attribute + "<input name=\"Item\"                       desc=\"Filters report contents to include information for specified items. This is a comma separated list of one or more Item IDs.\" {0}/>\r\n", item));
            //Memo
            schema.Append(CreateInput(attribute + "<input name=\"Memo\"                       desc=\"Filters report contents to include information for specified memo. One or more comma separated memo IDs\" {0}/>\r\n", memo));
            //ModDateMacro
            schema.Append(CreateInput(attribute + "<input name=\"ModDateMacro\"               desc=\"A predefined report account modification date range. Use if you want the report to cover a standard report date range when accounts were modified; otherwise, use the StartModDate and EndModDate to cover an explicit report date range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\" {0}/>\r\n", modDateMacro));
            //PaymentMethod
            schema.Append(CreateInput(attribute + "<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\" {0}/>\r\n", paymentMethod));
            //Printed
            schema.Append(CreateInput(attribute + "<input name=\"Printed\"                    desc=\"Filters report contents based on whether checks are printed or not.\" values=\"All,Printed,To_be_printed\" {0}/>\r\n", printed));
            //StartCreateDate
            schema.Append(CreateInput(attribute + "<input name=\"StartCreateDate\"            desc=\"The startcreatedate of account creation to include in the report. StartCreateDate must be less than EndCreateDate.\" {0}/>\r\n", startCreateDate));
            //EndCreateDate
            schema.Append(CreateInput(attribute + "<input name=\"EndCreateDate\"              desc=\"The endcreatedate account creation to include in the report. EndCreateDate must be greater than StartCreateDate.\" {0}/>\r\n", endCreateDate));
            //StartDueDate
            schema.Append(CreateInput(attribute + "<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\" {0}/>\r\n", startDueDate));
            //EndDueDate
            schema.Append(CreateInput(attribute + "<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\" {0}/>\r\n", endDueDate));
            //StartModDate
            schema.Append(CreateInput(attribute + "<input name=\"StartModDate\"               desc=\"The startdate of which accounts were modified. StartModDate must be less than EndModDate.\" {0}/>\r\n", startModDate));
            //EndModDate
            schema.Append(CreateInput(attribute + "<input name=\"EndModDate\"                 desc=\"The enddate of which accounts were modified. EndModDate must be greater than StartModDate.\" {0}/>\r\n", endModDate));
            //Term
            schema.Append(CreateInput(attribute + "<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list of one or more Term IDs.\" {0}/>\r\n", term));
            //TransactionType
            schema.Append(CreateInput(attribute + "<input name=\"TransactionType\"            desc=\"Filters report based on transaction type.\" values=\"CreditCardCharge,Check,Invoice,ReceivePayment,JournalEntry,Bill,CreditCardCredit,VendorCredit,Credit,BillPaymentCheck,BillPaymentCreditCard,Charge,Transfer,Deposit,Statement,BillableCharge,TimeActivity,CashPurchase,SalesReceipt,CreditMemo,CreditRefund,Estimate,InventoryQuantityAdjustment,PurchaseOrder,GlobalTaxPayment,GlobalTaxAdjustment,Service Tax Refund,Service Tax Gross Adjustment,Service Tax Reversal,Service Tax Defer,Service Tax Partial Utilisation\" {0}/>\r\n", transactionType));
          }
        }
      }
      #endregion
      // start the rest of schema
      schema.Append("\r\n");
      // Closing info ends the input definitions. Everything after this line is the same for every
      // report type, apart from the reporttype value and the optional Columns and
      // SummarizeColumnsBy sets.
      schema.Append("  </rsb:info>\r\n");
      schema.Append("\r\n");
      schema.Append("  <!-- Table specific information -->\r\n");
      // This reporttype set sits at root level, outside the GET script, and carries the escaped
      // report type rather than the report name.
      schema.Append("  <rsb:set attr=\"reporttype\" value=\"" + SecurityElement.Escape(reportType) + "\"/>\r\n");
      schema.Append("\r\n");
      schema.Append("<!-- Operation definitions -->\r\n");
      // A second rsb:script element, nested inside the root, holds the GET method. The root is
      // closed separately at the very end.
      schema.Append("<rsb:script method=\"GET\">\r\n");
      schema.Append("\r\n");
      // Columns and SummarizeColumnsBy have no input definitions. When supplied, they are fixed
      // into the GET script as _input values, so the same values sent with the metadata request
      // are also set there.
      if (!StringHelper.IsNullOrEmpty(columns)) {
        schema.Append("  <rsb:set attr=\"_input.Columns\" value=\"" + SecurityElement.Escape(columns) + "\"/>\r\n");
      }
      if (!StringHelper.IsNullOrEmpty(summarizeColumnsBy)) {
        schema.Append("  <rsb:set attr=\"_input.SummarizeColumnsBy\" value=\"" + SecurityElement.Escape(summarizeColumnsBy) + "\"/>\r\n");
      }
      // The call element wraps one set per column followed by a single rsb:push.
      schema.Append("  <rsb:call op=\"quickbooksonlineadoOnlineExecuteReport\">\r\n");
      // count starts at 0 and rises with i, so column i maps to ColumnValue(i+1): with three
      // columns the sets read ColumnValue1, ColumnValue2 and ColumnValue3.
      int count = 0;
      for (int i = 0; i < columnsResult[0].GetCount("columnname"); i++) {
        // attrNames[i] is the unique, original-case name from the first loop. It is escaped again
        // here because attrNames stores the raw text. The mapping is by position, so reordering
        // columns in only one of the two loops would attach values to the wrong attribute.
        schema.Append("    <rsb:set attr=\"" + SecurityElement.Escape(attrNames[i]) + "\" value=\"[ColumnValue" + (count + 1) + " | def()]\" />\r\n");
        count++;
      }
      schema.Append("    <rsb:push />\r\n");
      schema.Append("  </rsb:call>\r\n");
      schema.Append("</rsb:script>\r\n");

      schema.Append("\r\n");
      // The root closes without a trailing line break. The finished text is then handed to
      // StringHelper.s with rsdFileName, not with the joined schemaLocation.
      schema.Append("</rsb:script>");

      // write schema to file
      StringHelper.s(pTable, schema.ToString(), rsdFileName, false);

      // return success and the number of columns
      pTable.SetOutput("result", "success");
      // schemafile reports the Location and file name joined earlier, exactly as concatenated.
      pTable.SetOutput("schemafile", schemaLocation);
      // The column count is the same "columnname" count that bounds both loops, turned into text
      // by concatenating it with "".
      pTable.SetOutput("columns", columnsResult[0].GetCount("columnname") + "");
      pTable.xf("Schema: " + reportName + ".rsd", "The schema " + schemaLocation + " was created.");
    }

    /// <summary>
    /// Returns name unchanged when its lower-case form is not in list. Otherwise it appends the
    /// smallest number from 2 upward whose lower-cased result is free: with amount and amount2
    /// already in list, "Amount" gives "Amount3". The list is only read; the caller adds the
    /// result. The suffix is tested on the lower-cased name but attached to the original, so the
    /// input's case is kept.
    /// </summary>
    private string GetUniqueName(NodeList<String> list, string name) {
      string lowerName = name.ToLower();
      string postfix = "";
      // number starts at 1 with an empty suffix, so the first retry uses 2 and no name ever
      // receives the suffix 1.
      int number = 1;

      // continue when the column name already exists
      while (list.Contains(lowerName + postfix)) {
        number++;
        postfix = number + "";
      }
      return name + postfix;
    }

    #region IOperation Members

    /// <summary>
    /// Returns a fixed info block that is built the same way on every call. It declares reportname
    /// and reporttype plus wildcard input and output entries, and it reads no request data, so it
    /// does not depend on Execute having run. Its attributes use single quotes, unlike the
    /// double-quoted schema that Execute writes.
    /// </summary>
    public string A() {
      SchemaXmlBuilder sb = new SchemaXmlBuilder();
      sb.Append("<rsb:info                     desc='Searches for an entity in QuickBooks given an object type and entity name.'>");
      sb.Append("<input name='reportname'      desc='The name of the report to execute.' />");
      sb.Append("<input name='reporttype'      desc='The type of the report to execute.' />");
      sb.Append("<input name='*'               desc='Inputs may vary for various operations.' />");
      sb.Append("<output name='*'              desc='Entities may be returned with many values.' />");
      sb.Append("</rsb:info>");
      string strret = sb.ToString();
      return strret;
    }

    #endregion
    /// <summary>
    /// input is a template with a {0} placeholder; any other literal brace added to a template must
    /// be doubled, or String.Format throws FormatException. For example, the AccountingMethod
    /// template with value Cash ends values="Cash,Accrual" default="Cash"/&gt;, and without a value
    /// it ends values="Cash,Accrual" /&gt;.
    /// </summary>
    private string CreateInput(string input, String value) {
      if (!StringHelper.IsNullOrEmpty(value)) {
        // The value is escaped for XML, but it is not compared with any values list in the
        // template.
        input = String.Format(input, "default=\"" + SecurityElement.Escape(value) + "\"");
      }
      else {
        // Formatting with "" still runs so that the placeholder is removed; returning the template
        // unformatted would leave a literal {0} in the schema file.
        input = String.Format(input, "");
      }
      return input;
    }
  }
}
