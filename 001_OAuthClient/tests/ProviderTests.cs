/*
 * Runs the provider's connection, adapter and command classes against a local Server that the
 * StandIn fixture starts once for the whole test class. ConnectionString builds each test's
 * settings and points the provider at that server through Other. A test then fills a DataTable,
 * runs a stored procedure, or expects an exception. It checks the rows and columns, the HTTP
 * request written to a temporary log at Verbosity 2, or the error. Report tests give each run a
 * fresh temporary Location folder and delete it at the end. Sign-in tests add the consent and
 * token URLs through BrowserSignInSettings.
 */
using System;
using System.Data;
using System.Data.CData.QuickBooksOnline;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using QuickBooksOnlineStandIn;
using Xunit;

namespace OAuthClient.Tests
{
	/// <summary>Starts the QuickBooks Online stand-in on a free 127.0.0.1 port with its data file.</summary>
	public sealed class StandIn : IDisposable
	{
		public readonly int Port;
		private readonly Server server;

		public StandIn()
		{
			// Binding to port 0 makes the operating system pick an unused loopback port. The port
			// is read back, and the listener is stopped so that Server can bind the same port.
			TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
			probe.Start();
			Port = ((IPEndPoint)probe.LocalEndpoint).Port;
			probe.Stop();
			// The data file is looked up in the test output folder, so it must be copied there
			// with the build.
			server = new Server(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QuickBooksOnline.data.json"));
			server.Start(Port);
		}

		public void Dispose() { server.Stop(); }
	}

	/// <summary>
	/// IClassFixture makes xUnit build one StandIn for all tests here and dispose it after the last
	/// one, so every test shares one server and port.
	/// </summary>
	public class ProviderTests : IClassFixture<StandIn>
	{
		private readonly StandIn standIn;

		public ProviderTests(StandIn standIn) { this.standIn = standIn; }

		/// <summary>The connection settings the program builds, with the stand-in's address as the setting Other.</summary>
		private string ConnectionString(string accessToken)
		{
			QuickBooksOnlineConnectionStringBuilder builder = new QuickBooksOnlineConnectionStringBuilder();
			builder.OAuthClientId = "YOUR_OAUTH_CLIENT_ID";
			builder.OAuthClientSecret = "YOUR_OAUTH_CLIENT_SECRET";
			builder.OAuthVersion = "1.0";
			builder.Offline = false;
			builder.OAuthAccessToken = accessToken;
			builder.OAuthAccessTokenSecret = "StandInAccessTokenSecret01";
			builder.CompanyId = "123146096291789";
			// Only BaseUrl is set here. BrowserSignInSettings supplies the longer Other value with
			// the sign-in URLs.
			builder.Other = "BaseUrl=http://127.0.0.1:" + standIn.Port;
			return builder.ToString();
		}

		[Fact]
		public void ListsTheBankAccounts()
		{
			DataTable accounts = new DataTable();
			using (QuickBooksOnlineConnection connection = new QuickBooksOnlineConnection(ConnectionString("qyprdStandInAccessToken01")))
			using (QuickBooksOnlineDataAdapter adapter = new QuickBooksOnlineDataAdapter("SELECT * FROM Accounts", connection))
				adapter.Fill(accounts);

			// Keeps only rows whose AccountType is "Bank" and formats each one as Name=Id. The
			// rows stay in returned order, so the assertion below also checks their order.
			string[] banks = accounts.Rows.Cast<DataRow>().Where(r => (string)r["AccountType"] == "Bank").Select(r => r["Name"] + "=" + r["Id"]).ToArray();
			Assert.Equal(new[] { "Checking=35", "Savings=36" }, banks);
		}

		[Fact]
		public void AnswersTypedSqlOnTheConnectionsOwnTables()
		{
			// A query typed in the program's query box may read the provider's own metadata tables.
			DataTable columns = new DataTable();
			using (QuickBooksOnlineConnection connection = new QuickBooksOnlineConnection(ConnectionString("qyprdStandInAccessToken01")))
			using (QuickBooksOnlineDataAdapter adapter = new QuickBooksOnlineDataAdapter("SELECT ColumnName FROM sys_tablecolumns WHERE TableName = 'Accounts' AND ColumnName LIKE 'Cur%' ORDER BY ColumnName DESC", connection))
				adapter.Fill(columns);

			// The descending order puts the prefix "CurrencyRef" after "CurrencyRef_Name" and
			// "CurrentBalance" after its longer extension. The "Currency" names come last because
			// "c" sorts before "t" at that position.
			Assert.Equal(new[] { "CurrentBalanceWithSubAccounts", "CurrentBalance", "CurrencyRef_Name", "CurrencyRef" }, columns.Rows.Cast<DataRow>().Select(r => (string)r["ColumnName"]).ToArray());
		}

		[Fact]
		public void ReadsPurchasesOfADateRangeForAnAccount()
		{
			// The program writes the dates as Visual Basic turns a Date into text, and the account as a parameter.
			DateTime startDate = new DateTime(2026, 12, 1), endDate = new DateTime(2026, 12, 31);
			// The dates go into the text unquoted as M/d/yyyy, while the account goes through
			// @AccountRef.
			string sql = "SELECT * FROM Purchases WHERE (TxnDate >= '" + startDate.ToString("M/d/yyyy") + "' and TxnDate <= '" + endDate.ToString("M/d/yyyy") + "') AND (AccountRef = @AccountRef)";
			DataTable purchases = new DataTable();
			using (QuickBooksOnlineConnection connection = new QuickBooksOnlineConnection(ConnectionString("qyprdStandInAccessToken01")))
			using (QuickBooksOnlineDataAdapter adapter = new QuickBooksOnlineDataAdapter(sql, connection))
			{
				// The value "35" is the Id that the bank-account test expects for Checking.
				adapter.SelectCommand.Parameters.Add(new QuickBooksOnlineParameter("@AccountRef", "35"));
				adapter.Fill(purchases);
			}

			// Ids are sorted before the comparison, so the order the service returns them in does
			// not matter.
			Assert.Equal(new[] { "102", "103" }, purchases.Rows.Cast<DataRow>().Select(r => (string)r["Id"]).OrderBy(s => s).ToArray());
			DataRow rent = purchases.Rows.Cast<DataRow>().Single(r => (string)r["Id"] == "102");
			// Assert.Equal on boxed values compares types, so TotalAmt must come back as a decimal
			// and TxnDate as a DateTime.
			Assert.Equal(900.00m, rent["TotalAmt"]);
			Assert.Equal(new DateTime(2026, 12, 3), rent["TxnDate"]);
			Assert.Equal("Main Street Properties", rent["EntityRef_Name"]);
			Assert.Equal("Checking", rent["AccountRef_Name"]);
		}

		[Fact]
		public void SendsTheServiceTheDatesAsIsoAndOnlyTheConditionsItFilters()
		{
			// QueryBuilder writes the program's VB date text as yyyy-MM-dd and leaves AccountRef, which the
			// service does not filter on, to the provider's own filtering.
			string log = Path.GetTempFileName();
			string sql = "SELECT * FROM Purchases WHERE (TxnDate >= '12/1/2026' and TxnDate <= '12/31/2026') AND (AccountRef = @AccountRef)";
			using (QuickBooksOnlineConnection connection = new QuickBooksOnlineConnection(ConnectionString("qyprdStandInAccessToken01") + ";Logfile=" + log + ";Verbosity=2"))
			using (QuickBooksOnlineDataAdapter adapter = new QuickBooksOnlineDataAdapter(sql, connection))
			{
				adapter.SelectCommand.Parameters.Add(new QuickBooksOnlineParameter("@AccountRef", "35"));
				adapter.Fill(new DataTable());
			}

			// Takes the first logged GET to /query. Plus signs become spaces first because
			// Uri.UnescapeDataString decodes percent escapes but not form-style plus signs.
			string sent = File.ReadAllLines(log).Where(l => l.Contains("GET ") && l.Contains("/query?")).Select(l => Uri.UnescapeDataString(l.Replace('+', ' '))).First();
			// The log is deleted before the assertion, so a failing check does not leave the file
			// behind.
			File.Delete(log);
			// The query must use yyyy-MM-dd dates, the singular table name, and the provider's
			// paging clause. It must carry no AccountRef condition.
			Assert.Contains("query=SELECT * FROM Purchase WHERE TxnDate >= '2026-12-01' AND TxnDate <= '2026-12-31' STARTPOSITION 1 MAXRESULTS 500", sent);
		}

		[Fact]
		public void SendsTheServiceABackslashInAFilterValueAsALiteralBackslash()
		{
			// A name ending in a backslash stays one quoted value: the service finds no such account.
			DataTable accounts = new DataTable();
			// The C# literal yields SQL text whose value ends in a backslash directly before the
			// closing quote.
			using (QuickBooksOnlineConnection connection = new QuickBooksOnlineConnection(ConnectionString("qyprdStandInAccessToken01")))
			using (QuickBooksOnlineDataAdapter adapter = new QuickBooksOnlineDataAdapter("SELECT * FROM Accounts WHERE Name = 'Checking\\'", connection))
				adapter.Fill(accounts);

			Assert.Equal(0, accounts.Rows.Count);
		}

		[Fact]
		public void ReadsTheTransactionListReportByItsColumnTitles()
		{
			// The report table's schema goes to the connection's Location, a folder the program names with a
			// trailing backslash.
			string location = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(location);
			DataTable report = new DataTable();
			// The escaped quotes wrap Location, and the final backslash sits inside them before
			// the closing quote.
			using (QuickBooksOnlineConnection connection = new QuickBooksOnlineConnection(ConnectionString("qyprdStandInAccessToken01") + ";Location=\"" + location + "\\\""))
			{
				// With CommandType.StoredProcedure, the command text is taken as a procedure name,
				// not SQL.
				QuickBooksOnlineCommand create = new QuickBooksOnlineCommand("CreateTransactionListReport", connection) { CommandType = CommandType.StoredProcedure };
				create.Parameters.Add(new QuickBooksOnlineParameter("@ReportName", "TransactionListReport"));
				create.Parameters.Add(new QuickBooksOnlineParameter("@StartDate", new DateTime(2026, 12, 1)));
				create.Parameters.Add(new QuickBooksOnlineParameter("@EndDate", new DateTime(2026, 12, 31)));
				// Open is called here because ExecuteNonQuery runs on this connection directly,
				// without an adapter.
				connection.Open();
				create.ExecuteNonQuery();
				using (QuickBooksOnlineDataAdapter adapter = new QuickBooksOnlineDataAdapter("SELECT * FROM TransactionListReport", connection))
					adapter.Fill(report);
			}

			// Creating the report writes an .rsd schema file named after @ReportName into
			// Location.
			Assert.True(File.Exists(Path.Combine(location, "TransactionListReport.rsd")));
			Directory.Delete(location, true);
			Assert.Equal(new[] { "Date", "Transaction_Type", "Num", "Posting", "Name", "Memo_Description", "Account", "Amount" }, report.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToArray());
			// A card purchase has no number: its empty value reads as "" and the columns after it keep their places.
			DataRow lunch = report.Rows.Cast<DataRow>().Single(r => (string)r["Name"] == "Corner Cafe");
			// ItemArray is compared value by value as strings, including the date and the signed
			// amount. The empty string keeps the third place, so later values do not shift left.
			Assert.Equal(new object[] { "2026-12-06", "Expense", "", "Yes", "Corner Cafe", "Lunch meeting", "Visa", "-37.72" }, lunch.ItemArray);
			// A row dated before the start date must be left out.
			Assert.DoesNotContain(report.Rows.Cast<DataRow>(), r => (string)r["Date"] == "2026-11-28");
		}

		[Fact]
		public void SendsTheReportsInputsPercentEncodedByteForByte()
		{
			// A list of accounts pasted one a line: each byte of the line break is sent as two hex digits.
			string log = Path.GetTempFileName();
			string location = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(location);
			using (QuickBooksOnlineConnection connection = new QuickBooksOnlineConnection(ConnectionString("qyprdStandInAccessToken01") + ";Location=\"" + location + "\\\";Logfile=" + log + ";Verbosity=2"))
			{
				QuickBooksOnlineCommand create = new QuickBooksOnlineCommand("CreateTransactionListReport", connection) { CommandType = CommandType.StoredProcedure };
				create.Parameters.Add(new QuickBooksOnlineParameter("@ReportName", "AccountsReport"));
				// The value holds a comma, a carriage return and a line feed.
				create.Parameters.Add(new QuickBooksOnlineParameter("@Account", "35,\r\n36"));
				connection.Open();
				create.ExecuteNonQuery();
			}

			string sent = File.ReadAllLines(log).First(l => l.Contains("GET ") && l.Contains("/reports/"));
			File.Delete(log);
			Directory.Delete(location, true);
			// Each of those bytes must appear as upper-case percent hex: comma, CR, then LF.
			Assert.Contains("account=35%2C%0D%0A36", sent);
		}

		/// <summary>Settings that sign in through a "browser" following the stand-in's consent page to a free callback
		/// port, with the request token asked of the stand-in's path under /oauth/v1/.</summary>
		private string BrowserSignInSettings(string requestTokenPath, out int callbackPort)
		{
			// Same probe as in StandIn, here to choose the port the provider will listen on for
			// the callback.
			TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
			probe.Start();
			callbackPort = ((IPEndPoint)probe.LocalEndpoint).Port;
			probe.Stop();
			string service = "http://127.0.0.1:" + standIn.Port;
			// ConnectionString("") leaves the access token empty, so the provider must sign in. A
			// second Other, appended last, holds newline-separated settings. The browser command
			// runs curl silently, following redirects and discarding the page, so the consent
			// page's redirect reaches the callback.
			return ConnectionString("") + ";Other=\"BaseUrl=" + service + "\nAuthUrl=" + service + "/Connect/Begin\nOAuthRequestTokenUrl=" + service + "/oauth/v1/" + requestTokenPath + "\nOAuthAccessTokenUrl=" + service
				+ "/oauth/v1/get_access_token\nOAuthLaunchBrowserCmd=curl -s -L -o /dev/null\nOAuthCallbackTimeout=30\"";
		}

		[Fact]
		public void GetsAnAccessTokenThroughTheConsentInABrowser()
		{
			// The "browser" follows the stand-in's consent page to the callback, which the provider listens on.
			string settings = BrowserSignInSettings("get_request_token", out int callbackPort);
			string token, secret;
			using (QuickBooksOnlineConnection connection = new QuickBooksOnlineConnection(settings))
			{
				QuickBooksOnlineCommand command = new QuickBooksOnlineCommand("GetOAuthAccessToken", connection) { CommandType = CommandType.StoredProcedure };
				// APP mode together with this callback URL makes the provider listen on the probed
				// port.
				command.Parameters.Add(new QuickBooksOnlineParameter("@AuthMode", "APP"));
				command.Parameters.Add(new QuickBooksOnlineParameter("@CallbackURL", "http://127.0.0.1:" + callbackPort + "/"));
				using (QuickBooksOnlineDataReader reader = command.ExecuteReader())
				{
					// One row is expected, carrying the new token and secret.
					Assert.True(reader.Read());
					token = (string)reader["OAuthAccessToken"];
					secret = (string)reader["OAuthAccessTokenSecret"];
				}
			}

			// The new token and secret read the company.
			QuickBooksOnlineConnectionStringBuilder builder = new QuickBooksOnlineConnectionStringBuilder(ConnectionString(token)) { OAuthAccessTokenSecret = secret };
			// A new connection built from the returned token and secret must read accounts, which
			// shows the exchange produced working credentials.
			DataTable accounts = new DataTable();
			using (QuickBooksOnlineConnection connection = new QuickBooksOnlineConnection(builder.ToString()))
			using (QuickBooksOnlineDataAdapter adapter = new QuickBooksOnlineDataAdapter("SELECT * FROM Accounts", connection))
				adapter.Fill(accounts);
			Assert.Contains(accounts.Rows.Cast<DataRow>(), r => (string)r["Name"] == "Checking");
		}

		[Fact]
		public void FreesTheCallbackPortWhenTheRequestTokenIsRefused()
		{
			// The request-token step fails after the provider started listening on the callback port.
			string settings = BrowserSignInSettings("refused", out int callbackPort);
			using (QuickBooksOnlineConnection connection = new QuickBooksOnlineConnection(settings))
			{
				QuickBooksOnlineCommand command = new QuickBooksOnlineCommand("GetOAuthAccessToken", connection) { CommandType = CommandType.StoredProcedure };
				command.Parameters.Add(new QuickBooksOnlineParameter("@AuthMode", "APP"));
				command.Parameters.Add(new QuickBooksOnlineParameter("@CallbackURL", "http://127.0.0.1:" + callbackPort + "/"));
				// ThrowsAny accepts any exception type. Only the failure itself is checked here.
				Assert.ThrowsAny<Exception>(() => command.ExecuteReader());
			}

			// Start throws if the port is still bound, so this passes only when the provider
			// released its callback listener.
			TcpListener again = new TcpListener(IPAddress.Loopback, callbackPort);
			again.Start();
			again.Stop();
		}

		[Fact]
		public void ReportsTheErrorTheServiceReturns()
		{
			// The server rejects this access token.
			using (QuickBooksOnlineConnection connection = new QuickBooksOnlineConnection(ConnectionString("qyprdRevokedToken")))
			using (QuickBooksOnlineDataAdapter adapter = new QuickBooksOnlineDataAdapter("SELECT * FROM Accounts", connection))
			{
				// Assert.Throws requires exactly QuickBooksOnlineException, not a subclass.
				QuickBooksOnlineException error = Assert.Throws<QuickBooksOnlineException>(() => adapter.Fill(new DataTable()));
				// Code carries the error code that the service returned.
				Assert.Equal("3200", error.Code);
				Assert.Contains("AuthenticationFailed", error.Message);
				Assert.Contains("The OAuth token is not valid.", error.Message);
			}
		}
	}
}
