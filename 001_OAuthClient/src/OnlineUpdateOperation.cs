/*
 * Runs an update request by checking its inputs, rewriting them, dispatching them to a named
 * sub-operation and then trimming the rows that come back. It also maps operation names to command
 * objects and sets up shared static registrations and options. ExecuteUpdate reads the parsed
 * query from the request and sets id and includecolumns on boe through a QueryBuilder. It then
 * clears resultRows and passes boe and this instance to the command that ResolveOperation returns
 * for qbippUpdateObject. AddResultRow appends to the same resultRows list that ExecuteUpdate
 * clears beforehand and filters afterward. OnlineOperations registers operation types by key and
 * builds data access objects as a chain of wrappers.
 */
namespace OAuthClient {
	using System;
	using System.Windows.Forms;
	using Microsoft.Win32;
	using EvdeFen.Sql;
  using EvdeFen.Sql.Util;

	internal partial class OnlineUpdateOperation :OperationBase, IOperation, IOperationContext
	{

		/// <summary>
		/// Fails with a service error whenever V_2 is still empty after the object-type check, so
		/// nothing is dispatched for unsupported types.
		/// </summary>
		public void ExecuteUpdate(IRequestContext P_0)
		{
			this.G(P_0);
			EvdeFen.Sql.SqlParser V_0;
			string V_1;

			string V_2 = "";

			string V_3;

			QueryBuilder V_4;
			string V_5;

			string V_6;

			int V_7;
			ResultRow V_8;

			if ( ! ( StringHelper.IsNullOrEmpty(boe.GetValue("companyid"))))
			{
				throw SettingsLookup.CreateService("500","The CompanyID must be specified in order to communicate with QuickBooks Online.", new object[0]);
			}

			// The request must hold a SqlParser under "query", or the cast throws
			// InvalidCastException. The table name read from its statement is passed later to
			// OperationBase.P and to y.
			V_0 = ( EvdeFen.Sql.SqlParser ) P_0.nf("query");

			V_1 = V_0.GetStatement().GetTableName();


			// Only these three values set V_2. Any other value leaves it empty and leads to the
			// throw below.
			if ( i.Equals("IPPTransaction") || i.Equals("IPPEntity") || i.Equals("IPPLineItem"))
			{
				V_2 = "qbippUpdateObject";
				V_3 = bod.GetInput("id");
				// A composite id is built only when three things hold: both inputs are non-empty
				// and i is "IPPLineItem". For example, an s+"id" input of "123" and a W input of
				// "4" give "123|4". Otherwise the plain "id" input is used.
				if ( ! ( StringHelper.IsNullOrEmpty(bod.GetInput(W)) || StringHelper.IsNullOrEmpty(bod.GetInput(s + "id")) || !i.Equals("IPPLineItem")))
				{
					V_3 = bod.GetInput(s + "id") + "|" + bod.GetInput(W);
				}

				boe.SetValue("id",V_3);
				// The metadata and the country code connection property are set before Translate,
				// which then receives the parser, boe and the request.
				V_4 = new QueryBuilder();
				V_4.SetMetadata(OperationBase.P(P_0,V_1));
				V_4.SetCountryCode(g.GetConnectionProperty(OAuthConnectionBuilder.CountryCodeKey));
				V_4.Translate(V_0,boe,P_0);

				V_5 = this.y(P_0,this,"*",V_1);
				boe.SetValue("includecolumns",V_5);
			}

			if ( StringHelper.IsNullOrEmpty(V_2))
			{
				throw SettingsLookup.CreateService("500","The ObjectType must be IPPTransaction, IPPEntity, or IPPLineItem", new object[0]);
			}

			// The list is cleared before dispatch so that rows left from an earlier call on this
			// instance are not filtered or returned again.
			this.resultRows.Clear();

			( ( IRequestHandler ) P_0 ).hS(OperationBase.q.ResolveOperation(V_2), boe, this);

			// Filtering runs only when bof is non-empty. bof is lowercased in place, so the field
			// stays lowercase for later calls too.
			if ( ! ( StringHelper.IsNullOrEmpty(bof)))
			{

				V_6 = P_0.GetInput(W);

				bof = bof.ToLower();

				// Index 0 is never passed to d on its own pass. Every later row either passes
				// itself to d or passes index 0, and each such branch steps V_7 back so the same
				// index is read again. For rows [A, B, C] where only B's value equals V_6, B ends
				// up as the only row left. When no row matches, only the first row is left.
				for (V_7 = 0; V_7 < this.resultRows.I(); V_7++)
				{
					V_8 = ( ResultRow ) this.resultRows.s(V_7);

					if ( ! ( StringHelper.IsNullOrEmpty(V_8.GetValue(bof))))
					{
						if ( ! ( V_6.Equals(V_8.GetValue(bof))))
						{
							if ( V_7 > 0)
							{
								this.resultRows.d(V_7);
								V_7--;
							}
						}
						else
						{
							if ( V_7 > 0)
							{
								this.resultRows.d(0);
								V_7--;
							}
						}
					}
					else
					{
						if ( V_7 > 0)
						{
							this.resultRows.d(V_7);
							V_7--;
						}
					}
				}
			}

			this.v(false);
		}

		/// <summary>
		/// Builds a fixed descriptor from literal markup and returns it as a string. The required
		/// objecttype input lists the same three values that ExecuteUpdate accepts. The '*' entries
		/// allow inputs and outputs that are not named here.
		/// </summary>
		public string GetDescriptor()
		{
			SchemaXmlBuilder V_0 = new SchemaXmlBuilder();
			V_0.Append("<rsb:info                     desc='Searches for an entity in QuickBooks given an object type and entity name.'>");
			V_0.Append("<input name='entityname'      desc='The name of the entity being updated.' />");
			V_0.Append("<input name='id'              desc='The Id of the object if performing an update on a base object.' />");
			V_0.Append("<input name='lineid'          desc='The line Id of a line item object.' />");
			V_0.Append("<input name='objecttype'      desc='The type of object. For instance, IPPTransaction, IPPEntity.' value='IPPTransaction, IPPEntity, IPPLineItem' required='true' />");
			V_0.Append("<input name='linekey'         desc='The line item key if the object type requires it.' />");
			V_0.Append("<input name='conn'            desc='The connection property.' />");
			V_0.Append("<input name='*'               desc='Inputs may vary for various operations.' />");
			V_0.Append("<output name='id'             desc='Id of the returned entity.' />");
			V_0.Append("<output name='*'              desc='Entities may be returned with many values.' />");
			V_0.Append("</rsb:info>");
			string V_1 = ((object) V_0).ToString();
			return V_1;
		}

		/// <summary>
		/// Appends without checks. Insertion order matters, because ExecuteUpdate's filter treats
		/// index 0 differently.
		/// </summary>
		public void AddResultRow(ResultRow P_0)
		{
			( this.resultRows ).Add(P_0);
		}

	}

	internal partial class OperationResolver
	{
		/// <summary>
		/// Each call returns a new instance chosen by case-sensitive exact comparison of the name.
		/// A name without the "qbipp" prefix, or with an unmatched suffix, throws
		/// OperationNotFoundException with the name in the message. A null name throws
		/// NullReferenceException at StartsWith.
		/// </summary>
		public IOperation ResolveOperation(string P_0)
		{
			IOperation V_0 = null;

			if ( P_0.StartsWith("qbipp"))
			{
				if ( P_0.Equals("qbippAddObject"))
				{
					V_0 = (AddEntityCommand) new AddEntityCommand();
				}
				else if ( P_0.Equals("qbippAuth"))
				{
					V_0 = (AuthorizeCommand) new AuthorizeCommand();
				}
				else if ( P_0.Equals("qbippDeleteObject"))
				{
					V_0 = (DeleteEntityCommand) new DeleteEntityCommand();
				}
				else if ( P_0.Equals("qbippDisconnect"))
				{
					V_0 = (DisconnectCommand) new DisconnectCommand();
				}
				else if ( P_0.Equals("qbippGetObject"))
				{
					V_0 = (QueryEntityCommand) new QueryEntityCommand();
				}
				else if ( P_0.Equals("qbippGetUserAuthorizationURL"))
				{
					V_0 = (OAuthConnector) new OAuthConnector();
				}
				else if ( P_0.Equals("qbippRenewAuthToken"))
				{
					V_0 = (ConnectionReconnector) new ConnectionReconnector();
				}
				else if ( P_0.Equals("qbippUpdateObject"))
				{
					V_0 = (UpdateOperation) new UpdateOperation();
				}
				else if ( P_0.Equals("qbippUploadAttachment"))
				{
					V_0 = (AttachmentUpload) new AttachmentUpload();
				}
				else if ( P_0.Equals("qbippDownloadAttachment"))
				{
					V_0 = (DownloadAttachmentCommand) new DownloadAttachmentCommand();
				}
				else if ( P_0.Equals("qbippDownloadPDF"))
				{
					V_0 = (DownloadPdfCommand) new DownloadPdfCommand();
				}
			}

			if ( ( V_0 == null ))
			{
				throw (Exception) new OperationNotFoundException("Unable to resolve an operation for " + P_0 + ".");
			}

			return V_0;
		}

	}

	internal class OnlineOperations
	{

		public static CacheDictionary<string,System.Type> OperationTypes =  new CacheDictionary<string,System.Type>();
		public static CacheDictionary<string,System.Type> CachedTypes = null;
		public static EvdeFen.Sql.DbOptionBuilder OptionBuilder = new EvdeFen.Sql.DbOptionBuilder();
		/// <summary>
		/// Builds the chain from the inside out, wrapping each layer in the next one. EnhancedQuery
		/// gives Logging over Retry over SqlStatement over ConnectionProxy over BaseDataAccess. Any
		/// other option leaves out the Retry layer. Either way the outermost LoggingDataAccess is
		/// returned.
		/// </summary>
		public static EvdeFen.Sql.IDataAccess CreateDataAccess(EvdeFen.Sql.DataAccessOptions P_0)
		{
			EvdeFen.Sql.IDataAccess V_0;
			EvdeFen.Sql.IDataAccess V_1;
			EvdeFen.Sql.IDataAccess V_2;
			EvdeFen.Sql.IDataAccess V_3;
			EvdeFen.Sql.IDataAccess V_4;
			EvdeFen.Sql.IDataAccess V_5;

			if ( P_0 == EvdeFen.Sql.DataAccessOptions.EnhancedQuery)
			{
				V_0 = (BaseDataAccess) new BaseDataAccess(null);
				V_1 = (ConnectionProxy) new ConnectionProxy(V_0);
				V_2 = (SqlStatementDataAccess) new SqlStatementDataAccess(V_1);
				V_3 = (RetryDataAccess) new RetryDataAccess(V_2);
				V_4 = (LoggingDataAccess) new LoggingDataAccess(V_3);
				V_5 = V_4;
			}
			else
			{
				V_0 = (BaseDataAccess) new BaseDataAccess(null);
				V_1 = (ConnectionProxy) new ConnectionProxy(V_0);
				V_2 = (SqlStatementDataAccess) new SqlStatementDataAccess(V_1);
				V_4 = (LoggingDataAccess) new LoggingDataAccess(V_2);
				V_5 = V_4;
			}
			return V_5;
		}

		/// <summary>
		/// Runs once before the first use of any static member, so OperationTypes and OptionBuilder
		/// are already filled when they are first read.
		/// </summary>
		static OnlineOperations()
		{
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEADD",typeof(AddOperation));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINECREATEREPORTSCHEMA",typeof(ReportSchemaBuilder));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEDELETE",typeof(DeleteEntityOperation));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEEXECUTEREPORT",typeof(RunReportOperation));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINESEARCH",typeof(ObjectSearchOperation));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINETESTCONNECTION",typeof(ConnectionTestOperation));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEUPDATE",typeof(OnlineUpdateOperation));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEEXECUTESTOREDPROCEDURE",typeof(StoredProcedureOperation));
			OperationTypes.Put("MELMETRO.QUICKBOOKSONLINEADOOPS.ONLINEEXECUTEOAUTHOP",typeof(OAuthTokenOperation));
			// Two date formats are given: a full timestamp with a zone offset, and a date only.
			OptionBuilder.Config(EvdeFen.Sql.DbOptions.Format,new string[] {"yyyy-MM-dd'T'HH:mm:sszzz","yyyy-MM-dd"});
			OptionBuilder.Config(EvdeFen.Sql.DbOptions.UseOAuth,"*");
			OptionBuilder.Config(EvdeFen.Sql.DbOptions.HasEmbeddedOAuthToken,(object)true);
			// These report procedure names are passed as the SkipProcedures option.
			OptionBuilder.Config(EvdeFen.Sql.DbOptions.SkipProcedures,new string[] {"CreateAPAgingDetailReport.RSB","CreateAPAgingSummaryReport.RSB","CreateARAgingDetailReport.RSB","CreateARAgingSummaryReport.RSB","CreateBalanceSheetSummaryReport.RSB","CreateCustomerBalanceDetailReport.RSB","CreateCustomerBalanceReport.RSB","CreateCustomerIncomeReport.RSB","CreateCustomerSalesReport.RSB","CreateExpensesByVendorReport.RSB","CreateGeneralLedgerDetailReport.RSB","CreateInventoryValuationSummaryReport.RSB","CreateProfitAndLossDetailReport.RSB","CreateProfitAndLossSummaryReport.RSB","CreateSalesByClassReport.RSB","CreateSalesByDepartmentReport.RSB","CreateSalesByProductReport.RSB","CreateStatementOfCashFlowReport.RSB","CreateTrialBalanceReport.RSB","CreateVendorBalanceDetailReport.RSB","CreateVendorBalanceReport.RSB"});
			// Replication uses MetaData_LastUpdatedTime as its time check column, skips the
			// CompanyInfo and Preferences tables, and supports deleted rows without a deleted
			// buffer.
			OptionBuilder.Config(EvdeFen.Sql.DbOptions.ReplicationTimeCheckColumn,"MetaData_LastUpdatedTime");
			OptionBuilder.Config(EvdeFen.Sql.DbOptions.ReplicationSkipTables,"CompanyInfo,Preferences");
			OptionBuilder.Config(EvdeFen.Sql.DbOptions.ReplicationSupportDeleted,(object)true);
			OptionBuilder.Config(EvdeFen.Sql.DbOptions.ReplicationGetDeletedBuffer,(object)false);
			OptionBuilder.Config(EvdeFen.Sql.DbOptions.AggregateFunctions,new string[] {"COUNT"});
			OptionBuilder.Config(EvdeFen.Sql.DbOptions.NormalizationOptions,EvdeFen.Sql.NormalizationOption.DEFAULT_NORMALIZATIONS);
		}

	}

}
