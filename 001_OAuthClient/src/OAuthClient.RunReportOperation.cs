/*
 * Runs a QuickBooks Online report on a fresh context built from the request. Named filter inputs
 * are copied under the same key only when non-empty, and the report name falls back to reporttype.
 * Eight start and end date inputs are held in locals and written last in one normalized date
 * format. PushType is fixed to rows, and a new QuickBooksReport is executed through the request
 * handler with that context. GetDescription returns a fixed schema listing the same filter names.
 */
using System;
using System.Text;
using CDataDevCS;
using System.Data;
using System.Data.CData.QuickBooksOnline;

namespace OAuthClient {
	/// <summary>
	/// Searches for an entity in QuickBooks given an object type and entity name.
	/// </summary>
	internal class RunReportOperation : OperationBase, IOperation  {
		/// <summary>
		/// Performs the QuickBooksOnline report operation
		/// </summary>
		/// <param name="request">The instance of the calling component</param>
		public void Execute(IRequestContext request) {
			// ContextValues and RequestValues are not declared in this class, so they come from
			// OperationBase. Each call replaces both, and the context starts from CreateContext
			// rather than from any earlier run.
			ContextValues = request.CreateContext();
			// After this line RequestValues and request are the same object, so the reads below
			// that mix the two see the same inputs.
			RequestValues = request;
			// Fault paths are attached before any other value, so the context carries them from
			// the start; the report call at the end runs with this same context.
			StringHelper.SetFaultPaths(ContextValues, FaultPaths.ErrorMessagePaths, FaultPaths.ErrorCodePaths);
			// The connection object is cast to BaseDataConnection; any other type stored under
			// "connection" makes the cast throw InvalidCastException before any filter is read.
			OAuthConnectionBuilder.ApplyOAuthSettings(ContextValues, (BaseDataConnection)request.GetObject("connection"));									
			// The eight date locals start empty. An empty local later means the input was absent
			// or empty, and its key is then left out of the context entirely.
			string startCreateDate = "";
			string endCreateDate = "";
			string endDate = "";
			string startDate = "";
			string endDueDate = "";
			string startModDate = "";
			string startDueDate = "";
			string endModDate = "";
			// reporttype is always set, even when empty. The description advertises the input as
			// reportname; reporttype is still read when reportname is empty.
			ContextValues.Set("reporttype", StringHelper.IsNullOrEmpty(RequestValues.GetString("reportname")) ? RequestValues.GetString("reporttype") : RequestValues.GetString("reportname"));
			// Each filter follows one pattern: the input is read, and only a non-empty value is
			// copied under the same key, unchanged. An empty input is omitted rather than sent as
			// blank, and a comma list such as "12,15" passes as one string.
			if (!StringHelper.IsNullOrEmpty(request.GetString("Account")))
				ContextValues.Set("Account", request.GetString("Account"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("AccountType")))
				ContextValues.Set("AccountType", request.GetString("AccountType"));
			// No check against the advertised Cash and Accrual values happens here; any non-empty
			// text is forwarded.
			if (!StringHelper.IsNullOrEmpty(request.GetString("AccountingMethod")))
				ContextValues.Set("AccountingMethod", request.GetString("AccountingMethod"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("AgingMethod")))
				ContextValues.Set("AgingMethod", request.GetString("AgingMethod"));
			// AgingPeriod stays text: "30" is forwarded as "30" without being parsed as a number.
			if (!StringHelper.IsNullOrEmpty(request.GetString("AgingPeriod")))
				ContextValues.Set("AgingPeriod", request.GetString("AgingPeriod"));					
			// APPaid and ARPaid are separate keys; each is forwarded only when its own input is
			// non-empty.
			if (!StringHelper.IsNullOrEmpty(request.GetString("APPaid")))
				ContextValues.Set("APPaid", request.GetString("APPaid"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("ARPaid")))
				ContextValues.Set("ARPaid", request.GetString("ARPaid"));
			// BothAmount is forwarded as text, so a value like "100.00" is not reformatted.
			if (!StringHelper.IsNullOrEmpty(request.GetString("BothAmount")))
				ContextValues.Set("BothAmount", request.GetString("BothAmount"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("Class")))
				ContextValues.Set("Class", request.GetString("Class"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("Cleared")))
				ContextValues.Set("Cleared", request.GetString("Cleared"));
			// Columns is forwarded as given. SortBy below is described as naming one of these
			// columns, but the two values are not compared here.
			if (!StringHelper.IsNullOrEmpty(request.GetString("Columns")))
				ContextValues.Set("Columns", request.GetString("Columns"));
			// The create-date macro is read and forwarded under its advertised name,
			// CreateDateMacro.
			if (!StringHelper.IsNullOrEmpty(request.GetString("CreateDateMacro")))
				ContextValues.Set("CreateDateMacro", request.GetString("CreateDateMacro"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("Customer")))
				ContextValues.Set("Customer", request.GetString("Customer"));
			// A date macro and an explicit StartDate/EndDate pair can both be sent; nothing here
			// picks one over the other.
			if (!StringHelper.IsNullOrEmpty(request.GetString("DateMacro")))
				ContextValues.Set("DateMacro", request.GetString("DateMacro"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("Department")))
				ContextValues.Set("Department", request.GetString("Department"));
			// DocNum is copied verbatim, so leading zeros or inner spaces are kept.
			if (!StringHelper.IsNullOrEmpty(request.GetString("DocNum")))
				ContextValues.Set("DocNum", request.GetString("DocNum"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("DueDateMacro")))
				ContextValues.Set("DueDateMacro", request.GetString("DueDateMacro"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("Employee")))
				ContextValues.Set("Employee", request.GetString("Employee"));
			// End and start date inputs go into locals instead of the context, so they can be
			// converted after all plain filters are copied.
			if (!StringHelper.IsNullOrEmpty(request.GetString("EndCreateDate")))
				endCreateDate = request.GetString("EndCreateDate");
			if (!StringHelper.IsNullOrEmpty(request.GetString("EndDate")))
				endDate = request.GetString("EndDate");
			if (!StringHelper.IsNullOrEmpty(request.GetString("EndDueDate")))
				endDueDate = request.GetString("EndDueDate");						
			if (!StringHelper.IsNullOrEmpty(request.GetString("EndModDate")))
				endModDate = request.GetString("EndModDate");
			// Values containing spaces, such as "Transaction Type", pass through untouched.
			if (!StringHelper.IsNullOrEmpty(request.GetString("GroupBy")))
				ContextValues.Set("GroupBy", request.GetString("GroupBy"));						
			if (!StringHelper.IsNullOrEmpty(request.GetString("Item")))
				ContextValues.Set("Item", request.GetString("Item"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("Memo")))
				ContextValues.Set("Memo", request.GetString("Memo"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("ModDateMacro")))
				ContextValues.Set("ModDateMacro", request.GetString("ModDateMacro"));
			// NumPeriods is forwarded as text, like the other numeric-looking filters.
			if (!StringHelper.IsNullOrEmpty(request.GetString("NumPeriods")))
				ContextValues.Set("NumPeriods", request.GetString("NumPeriods"));
			// A PastDue value of "0" is non-empty and is still sent.
			if (!StringHelper.IsNullOrEmpty(request.GetString("PastDue")))
				ContextValues.Set("PastDue", request.GetString("PastDue"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("PaymentMethod")))
				ContextValues.Set("PaymentMethod", request.GetString("PaymentMethod"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("Printed")))
				ContextValues.Set("Printed", request.GetString("Printed"));						
			// ReportDate is forwarded as given and does not go through the date formatting used
			// for the eight start and end inputs.
			if (!StringHelper.IsNullOrEmpty(request.GetString("ReportDate")))
				ContextValues.Set("ReportDate", request.GetString("ReportDate"));			
			// ShipVia is copied exactly as given.
			if (!StringHelper.IsNullOrEmpty(request.GetString("ShipVia")))
				ContextValues.Set("ShipVia", request.GetString("ShipVia"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("SortBy")))
				ContextValues.Set("SortBy", request.GetString("SortBy"));
			// SortOrder is copied as given; no case folding is applied.
			if (!StringHelper.IsNullOrEmpty(request.GetString("SortOrder")))
				ContextValues.Set("SortOrder", request.GetString("SortOrder"));						
			if (!StringHelper.IsNullOrEmpty(request.GetString("SourceAccount")))
				ContextValues.Set("SourceAccount", request.GetString("SourceAccount"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("SourceAccountType")))
				ContextValues.Set("SourceAccountType", request.GetString("SourceAccountType"));						
			// Start dates are collected the same way as end dates. The order in which the locals
			// are filled does not matter, because each one is written independently below.
			if (!StringHelper.IsNullOrEmpty(request.GetString("StartCreateDate")))
				startCreateDate = request.GetString("StartCreateDate");
			if (!StringHelper.IsNullOrEmpty(request.GetString("StartDate")))
				startDate = request.GetString("StartDate");			
			if (!StringHelper.IsNullOrEmpty(request.GetString("StartDueDate")))
				startDueDate = request.GetString("StartDueDate");
			if (!StringHelper.IsNullOrEmpty(request.GetString("StartModDate")))
				startModDate = request.GetString("StartModDate");
			// SummarizeColumnsBy is independent of GroupBy, and both may be sent together.
			if (!StringHelper.IsNullOrEmpty(request.GetString("SummarizeColumnsBy")))
				ContextValues.Set("SummarizeColumnsBy", request.GetString("SummarizeColumnsBy"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("Term")))
				ContextValues.Set("Term", request.GetString("Term"));
			if (!StringHelper.IsNullOrEmpty(request.GetString("TransactionType")))
				ContextValues.Set("TransactionType", request.GetString("TransactionType"));
			// Vendor is the last plain filter; everything after this point sets fixed or converted
			// values.
			if (!StringHelper.IsNullOrEmpty(request.GetString("Vendor")))
				ContextValues.Set("Vendor", request.GetString("Vendor"));
			// PushType is set to rows on every run and is never read from the request, so a caller
			// cannot change it.
			ContextValues.Set("PushType","rows");
			// Each stored date is parsed with DateTimeValue.Parse and rewritten with the pattern
			// yyyy-MM-dd: four-digit year, two-digit month and two-digit day joined by hyphens,
			// with any time of day dropped. Because they are written after PushType, these keys
			// are the last ones set before the report runs.
			if (!StringHelper.IsNullOrEmpty(endCreateDate))
				ContextValues.Set("EndCreateDate", DateTimeValue.Parse(endCreateDate, false, true).Format("yyyy-MM-dd"));
			// EndDate uses the same parse flags and output pattern as EndCreateDate above, so all
			// eight converted keys share one format.
			if (!StringHelper.IsNullOrEmpty(endDate))
				ContextValues.Set("EndDate", DateTimeValue.Parse(endDate, false, true).Format("yyyy-MM-dd"));
			if (!StringHelper.IsNullOrEmpty(endDueDate))
				ContextValues.Set("EndDueDate", DateTimeValue.Parse(endDueDate, false, true).Format("yyyy-MM-dd"));
			if (!StringHelper.IsNullOrEmpty(endModDate))
				ContextValues.Set("EndModDate", DateTimeValue.Parse(endModDate, false, true).Format("yyyy-MM-dd"));
			// Start and end values are converted independently and their order is not compared, so
			// the description's rule that a start must be less than its end is not enforced in
			// this method.
			if (!StringHelper.IsNullOrEmpty(startCreateDate))
				ContextValues.Set("StartCreateDate", DateTimeValue.Parse(startCreateDate, false, true).Format("yyyy-MM-dd"));
			if (!StringHelper.IsNullOrEmpty(startDate))
				ContextValues.Set("StartDate", DateTimeValue.Parse(startDate, false, true).Format("yyyy-MM-dd"));
			if (!StringHelper.IsNullOrEmpty(startDueDate)) 
				ContextValues.Set("StartDueDate", DateTimeValue.Parse(startDueDate, false, true).Format("yyyy-MM-dd"));
			// This is the last conversion; after it the context is complete and is handed to a new
			// QuickBooksReport.
			if (!StringHelper.IsNullOrEmpty(startModDate))
				ContextValues.Set("StartModDate", DateTimeValue.Parse(startModDate, false, true).Format("yyyy-MM-dd"));
			((IRequestHandler)(object)RequestValues).Execute(new QuickBooksReport(), ContextValues);
		}

		/// <summary>
		/// Gets the metadata for the instance of the QuickBooksOnline report node
		/// </summary>
		/// <returns>A string representation of the operation's inputs and outputs</returns>
		public string GetDescription() {
			// The schema reads no request state, so every call returns the same string. Attribute
			// quoting mixes single and double quotes, both valid in XML.
			SchemaXmlBuilder builder = new SchemaXmlBuilder();
			// The info description is text for callers only; Execute does not read it.
			builder.Append("<rsb:info                     desc='Searches for an entity in QuickBooks given an object type and entity name.'>");
			builder.Append("<input name='reportname'      desc='The name of the report to execute.' />");
			// Each filter input listed from here on is spelled exactly as the key Execute reads,
			// and in the same order, so renaming one means changing both places. There are 44 of
			// them.
			builder.Append("<input name=\"Account\"                    desc=\"Filters report contents to include information for specified accounts. This is a comma separated list of one or more Item IDs.\"/>");
			builder.Append("<input name=\"AccountType\"                desc=\"Account type from which transactions are included in the report. This is a comma separated list including: Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard, OtherCurrentLiability, LongTermLiability, Equity, Income, CostOfGoodsSold, Expense, OtherIncome, OtherExpense, NonPosting.\"/>");
			// The values attribute lists choices for callers; Execute forwards whatever text
			// arrives and does not check it against this list.
			builder.Append("<input name=\"AccountingMethod\"           desc=\"The accounting method used in the report.\" values=\"Cash,Accrual\"/>");
			builder.Append("<input name=\"AgingMethod\"                desc=\"The date upon which aging is determined.\" values=\"Report_Date,Current\"/>");
			builder.Append("<input name=\"AgingPeriod\"                desc=\"The number of days in the aging period.\"/>");			
			builder.Append("<input name=\"APPaid\"                     desc=\"The status of the balance.\" values=\"Paid,Unpaid,All\"/>");
			builder.Append("<input name=\"ARPaid\"                     desc=\"The accounts receivable paid status.\" values=\"All,Paid,Unpaid\"/>");
			builder.Append("<input name=\"BothAmount\"                 desc=\"Filters report contents to include information for specified transaction amount.\"/>");
			builder.Append("<input name=\"Class\"                      desc=\"Filters report contents to include information for specified classes if so configured in the company file. This is a comma separated list of one or more Class IDs.\"/>");
			builder.Append("<input name=\"Cleared\"                    desc=\"Filters report contents to include information for specified check status.\" values=\"Cleared,Uncleared,Reconciled,Deposited\"/>");
			builder.Append("<input name=\"Columns\"                    desc=\"Column types to be shown in the report. Check the specific report to get a full list of allowed column types.\"/>");
			// The four macro inputs share one values list, and macro strings are forwarded
			// verbatim, including spaces and hyphens.
			builder.Append("<input name=\"CreateDateMacro\"            desc=\"A predefined account create date range. Use this if you want the report to cover a standard date range when accounts were created. Otherwise, use the StartCreateDate and EndCreateDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\"/>");
			builder.Append("<input name=\"Customer\"                   desc=\"Filters report contents to include information for specified customers. This is a comma separated list of one or more Customer IDs.\"/>");
			builder.Append("<input name=\"DateMacro\"                  desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\"/>");
			builder.Append("<input name=\"Department\"                 desc=\"Filters report contents to include information for specified departments if so configured in the company file. This is a comma separated list of one or more Department IDs.\"/>");
			builder.Append("<input name=\"DocNum\"                     desc=\"Filters report contents to include information for specified transaction number, as found in the docnum parameter of the transaction object\"/>");
			builder.Append("<input name=\"DueDateMacro\"               desc=\"A predefined date range. Use this if you want the report to cover a standard report date range. Otherwise, use the StartDate and EndDate to cover an explicit range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\"/>");
			builder.Append("<input name=\"Employee\"                   desc=\"Filters report contents to include information for specified employees. This is a comma separated list of one or more Item IDs.\"/>");
			// The greater-than requirements stated for end dates are descriptive only.
			builder.Append("<input name=\"EndCreateDate\"              desc=\"The endcreatedate account creation to include in the report. EndCreateDate must be greater than StartCreateDate.\"/>");
			builder.Append("<input name=\"EndDate\"                    desc=\"The enddate of the report. EndDate must be greater than StartDate.\"/>");
			builder.Append("<input name=\"EndDueDate\"                 desc=\"The enddate in which receivables are due. EndDueDate must be greater than StartDueDate.\"/>");
			builder.Append("<input name=\"EndModDate\"                 desc=\"The enddate of which accounts were modified. EndModDate must be greater than StartModDate.\"/>");
			builder.Append("<input name=\"GroupBy\"                    desc=\"The field in the transaction by which to group results.\" values=\"Name, Account, Transaction Type, Customer, Vendor, Employee, Location, Payment Method, Day, Week, Month, Quarter, Year, None\"/>");
			builder.Append("<input name=\"Item\"                       desc=\"Filters report contents to include information for specified items. This is a comma separated list of one or more Item IDs.\"/>");
			builder.Append("<input name=\"Memo\"                       desc=\"Filters report contents to include information for specified memo. One or more comma separated memo IDs\"/>");
			builder.Append("<input name=\"ModDateMacro\"               desc=\"A predefined report account modification date range. Use if you want the report to cover a standard report date range when accounts were modified; otherwise, use the StartModDate and EndModDate to cover an explicit report date range.\"  values=\"Today,Yesterday,This Week,This Week-to-date,Last Week,Last Week-to-date,Next Week,Next 4 Weeks,This Month,This Month-to-date,Last Month,Last Month-to-date,Next Month,This Fiscal Quarter,This Fiscal Year,This Fiscal Year-to-date,Last Fiscal Year,Last Fiscal Year-to-date,Next Fiscal Year\"/>");
			builder.Append("<input name=\"NumPeriods\"                 desc=\"The number of periods to be shown in the report.\"/>");
			builder.Append("<input name=\"PastDue\"                    desc=\"Filters report contents based on minimum days past due.\"/>");
			builder.Append("<input name=\"PaymentMethod\"              desc=\"Filter report contents based on payment method. This is a comma separated list including: Cash, Check, Dinners Club, AmericanExpress, Discover, MasterCard, Visa.\"/>");
			builder.Append("<input name=\"Printed\"                    desc=\"Filters report contents based on whether checks are printed or not.\" values=\"All,Printed,To_be_printed\"/>");
			builder.Append("<input name=\"ReportDate\"                 desc=\"Start date to use for the report.\"/>");
			builder.Append("<input name=\"ShipVia\"                    desc=\"Filter by the shipping method as specified in Invoice's ShipMethodRef. This is the name of the shipping method.\"/>");
			builder.Append("<input name=\"SortBy\"                     desc=\"The column type used in sorting report rows. Specify one of the Columns from the Columns input.\"/>");
			builder.Append("<input name=\"SortOrder\"                  desc=\"The sort ordering.\" values=\"ascend,descend\"/>");									
			builder.Append("<input name=\"SourceAccount\"              desc=\"Filters report contents to include information for specified accounts. This is a comma separated list of one or more Account IDs.\"/>");
			builder.Append("<input name=\"SourceAccountType\"          desc=\"Account type from which transactions are included in the report. This is a comma separated list and may include: Bank,AccountsReceivable,OtherCurrentAsset,FixedAsset,OtherAsset,AccountsPayable,CreditCard,OtherCurrentLiability,LongTermLiability,Equity,Income,CostOfGoodsSold,Expense,OtherIncome,OtherExpense,NonPosting.\"/>");
			builder.Append("<input name=\"StartCreateDate\"            desc=\"The startcreatedate of account creation to include in the report. StartCreateDate must be less than EndCreateDate.\"/>");
			builder.Append("<input name=\"StartDate\"                  desc=\"The startdate of the report. StartDate must be less than EndDate.\"/>");
			builder.Append("<input name=\"StartDueDate\"               desc=\"The startdate of which receivables are due. StartDueDate must be less than EndDueDate.\"/>");
			builder.Append("<input name=\"StartModDate\"               desc=\"The startdate of which accounts were modified. StartModDate must be less than EndModDate.\"/>");
			builder.Append("<input name=\"SummarizeColumnsBy\"         desc=\"The criteria by which to group the report results.\" values=\"Total,Month,Week,Days,Quarter,Year,Customers,Vendors,Classes,Departments,Employees,ProductsAndServices\"/>");
			builder.Append("<input name=\"Term\"                       desc=\"Filters report contents to include information for specified term or terms supplied. This is a comma separated list of one or more Term IDs.\"/>");
			// TransactionType is forwarded as a single string, and several listed values contain
			// spaces.
			builder.Append("<input name=\"TransactionType\"            desc=\"Filters report based on transaction type.\" values=\"CreditCardCharge,Check,Invoice,ReceivePayment,JournalEntry,Bill,CreditCardCredit,VendorCredit,Credit,BillPaymentCheck,BillPaymentCreditCard,Charge,Transfer,Deposit,Statement,BillableCharge,TimeActivity,CashPurchase,SalesReceipt,CreditMemo,CreditRefund,Estimate,InventoryQuantityAdjustment,PurchaseOrder,GlobalTaxPayment,GlobalTaxAdjustment,Service Tax Refund,Service Tax Gross Adjustment,Service Tax Reversal,Service Tax Defer,Service Tax Partial Utilisation\"/>");
			builder.Append("<input name=\"Vendor\"                     desc=\"Filters report contents to include information for specified vendors. This is a comma separated list of one or more Vendor IDs.\"/>");			
			// Unlike the delete and token operations, this schema declares no id output; only the
			// wildcard output is listed.
			builder.Append("<output name='*'              desc='Entities may be returned with many values.' />");
			builder.Append("</rsb:info>");		
			string description = builder.ToString();
			return description;
		}
	}
}
