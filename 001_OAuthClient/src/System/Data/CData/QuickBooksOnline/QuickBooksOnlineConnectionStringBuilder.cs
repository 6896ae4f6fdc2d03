/*
 * Holds a data provider's connection settings as a DbConnectionStringBuilder. Each of 52
 * documented keywords has a typed property backed by a private field, and a fixed list of extra
 * lowercase keywords keeps its values in a separate dictionary. Every property setter writes its
 * field and then mirrors a string form into the base dictionary under the spaced display name, so
 * the fields supply values while the base entries record which keywords were set. The indexer goes
 * through TryGetValue and TrySetValue, which strip whitespace and lowercase the key before
 * matching. The ConnectionString getter rebuilds text from the set keywords plus the extra ones,
 * and Clear and Remove restore the declared defaults.
 */
using System.Windows.Forms;

using System.Collections;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Data.Common;
using System.Globalization;
using System;
using OAuthClient;
namespace System.Data.CData.QuickBooksOnline {
	/// <summary>
	/// A configurable connection string class for the QuickBooksOnline Data Provider.
	/// </summary>
	[DefaultProperty("CompanyId")]
	[TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderPropertySorter))]
	public class QuickBooksOnlineConnectionStringBuilder : DbConnectionStringBuilder {
		#region Fields

		/// <summary>
		/// Each backing field holds the live value that its property getter returns; the base
		/// dictionary only receives a string copy through SetValue. Clear writes the starting value
		/// of every field and Remove writes the same value back for one field, so a changed default
		/// must be edited there and in the property's DefaultValue attribute alike. Boolean
		/// keywords are held as bool and all others as string, including numeric ones such as
		/// CacheTolerance or Pagesize and the pooling flag.
		/// </summary>
		private bool _AutoCache;
		private string _CacheConnection;
		private string _CacheLocation;
		private bool _CacheMetadata;
		private string _CacheProvider;
		private bool _CacheQueryResult;
		private string _CacheTolerance;
		private string _CallbackURL;
		private string _CompanyId;
		private string _CountryCode;
		private string _FirewallPassword;
		private string _FirewallPort;
		private string _FirewallServer;
		private string _FirewallType;
		private string _FirewallUser;
		private bool _HideLineTotals;
		private string _InitiateOAuth;
		private string _Location;
		private string _Logfile;
		private string _MaxLogFileSize;
		private string _OAuthAccessToken;
		private string _OAuthAccessTokenSecret;
		private string _OAuthClientId;
		private string _OAuthClientSecret;
		private string _OAuthRefreshToken;
		private string _OAuthSettingsLocation;
		private string _OAuthVersion;
		private bool _Offline;
		private string _Other;
		private string _Pagesize;
		private string _PoolIdleTimeout;
		private string _PoolMaxSize;
		private string _PoolWaitTime;
		private string _ProxyAuthScheme;
		private bool _ProxyAutoDetect;
		private string _ProxyExceptions;
		private string _ProxyPassword;
		private string _ProxyPort;
		private string _ProxyServer;
		private string _ProxySSLType;
		private string _ProxyUser;
		private string _PseudoColumns;
		private bool _Readonly;
		private string _RTK;
		private string _SSLServerCert;
		private bool _SupportEnhancedSQL;
		private string _Tables;
		private string _Timeout;
		private string _UseConnectionPooling;
		private bool _UseSandbox;
		private string _Verbosity;
		private string _Views;
		/// <summary>
		/// Values of the extra keywords, keyed by the compact lowercase name such as "charset".
		/// They never enter the base dictionary, so the ConnectionString getter appends them on its
		/// own. Clear drops the whole dictionary, and the UndocumentedProperties getter creates a
		/// new empty one on next use.
		/// </summary>
		private System.Collections.Generic.Dictionary<string,string> _undocumentedProperties;
		/// <summary>
		/// Extra keyword names accepted by the indexer, filled lazily from
		/// GetDefaultUndocumentedPropertyList and kept for the life of the instance; Clear does not
		/// reset it.
		/// </summary>
		private List<string> _providerUndocumentedPropertyList;

		#endregion

		#region Constructors

		/// <summary>
		/// Chains to the string constructor with an empty string, so a new builder still runs Clear
		/// and an empty ConnectionString assignment, leaving every field at its default and no
		/// keyword marked as set.
		/// </summary>
		public QuickBooksOnlineConnectionStringBuilder() : this(string.Empty) { }

		/// <summary>
		/// Cached read-only list returned by Keys; it is built on the first read and reused
		/// afterwards because the documented keyword set never changes.
		/// </summary>
		private ReadOnlyCollection<string> _validKeyWords = null;
		/// <summary>
		/// Case-insensitive ordinal comparer used for every keyword match in Remove, TryGetValue
		/// and TrySetValue, so "AUTO CACHE" and "auto cache" match alike without culture rules.
		/// </summary>
		private StringComparer _comparer = StringComparer.OrdinalIgnoreCase;

		/// <summary>
		/// A constructor that will create, consume, and normalize a valid connection string.
		/// </summary>
		public QuickBooksOnlineConnectionStringBuilder(string connString) {
		  // Clear must run first. Without it the fields would keep their language defaults of null
		  // strings and false booleans, so ProxyAutoDetect and SupportEnhancedSQL would start
		  // false instead of true, and keywords absent from connString would not get their
		  // declared defaults.
		  this.Clear();
		  // Goes through this class's ConnectionString setter, which normalizes the text before
		  // the base class sees it.
		  this.ConnectionString = connString;
		}
		#endregion

		#region Connection Properties

		/// <summary>
		/// A full connection string to connect to QuickBooks Online.
		/// </summary>
		public string ConnectionString {
			// Builds the text from the typed values rather than from the base dictionary. For each
			// documented keyword, ShouldSerialize asks whether the base dictionary holds an entry,
			// and if so the value is read back through the indexer. A keyword left at its default
			// and never assigned is skipped. One explicitly assigned its default value is still
			// written.
			get {
				ConnectionStringBuilder connectionString = new ConnectionStringBuilder();
				foreach (string propertyName in this.Keys) {
					// Lowercasing keeps the space, so "Company Id" becomes "company id".
					// ShouldSerialize still finds the base entry because the base dictionary
					// compares keys without regard to case, and TryGetValue strips the space later
					// when the value is read.
					string normalizedKey = propertyName.ToLowerInvariant();
					// The out value is not used here; the pair's value is read again through
					// this[normalizedKey], which ends in TryGetValue and the property getter.
					if (ShouldSerialize(normalizedKey)
					 && TryGetValue(normalizedKey, out object defaultValue)) {
						// Values are formatted with the invariant culture, so a bool becomes
						// "True" or "False". Example: after AutoCache = true and CompanyId =
						// "123", the pairs "auto cache"="True" and "company id"="123" are appended
						// in that order, because Keys lists Auto Cache first.
						connectionString.AppendPair(normalizedKey, this[normalizedKey] == null ? null : Convert.ToString(this[normalizedKey], CultureInfo.InvariantCulture));
					}
				}
				// Extra keywords are written after the documented ones and only when a value was
				// stored for them; a listed name that was never assigned is skipped even though
				// TryGetValue reports it as known.
				foreach (string propertyName in this.ProviderUndocumentedPropertyList) {
					string normalizedKey = propertyName.ToLowerInvariant();
					// Reading UndocumentedProperties creates an empty dictionary when none exists,
					// so this check also works right after Clear has set the field to null.
					if (UndocumentedProperties.ContainsKey(normalizedKey)) {
						connectionString.AppendPair(normalizedKey, UndocumentedProperties[normalizedKey]);
					}
				}
				// The result reflects only state held in this instance's fields and extra
				// dictionary; the text last given to the base ConnectionString is not consulted.
				return connectionString.ToConnectionString();
			}
			// This property re-declares the base ConnectionString rather than overriding it. Code
			// that holds the builder through a DbConnectionStringBuilder reference therefore calls
			// the base property directly and skips both this normalization and the custom getter.
			set {
				// Null or empty text is handed to the base class as it is, without going through
				// the parser.
				if (string.IsNullOrEmpty(value)) {
					base.ConnectionString = value;
				}
				else {
					// Non-empty text is parsed pair by pair and re-emitted, so the base class
					// always receives text produced by ConnectionStringBuilder, with each key as
					// given by NormalizedKey and each value as ParsedValue.
					ConnectionStringParser consumer = new ConnectionStringParser(value);
					ConnectionStringBuilder producer = new ConnectionStringBuilder();
					ConnectionStringPair pair;
					// ReadNextPair returns null when no pair is left, which ends the loop.
					while ((pair = consumer.ReadNextPair()) != null) {
						producer.AppendPair(pair.NormalizedKey, pair.ParsedValue);
					}
					// The base class applies each parsed pair through this class's indexer. Every
					// key therefore ends in TrySetValue, and a keyword that is neither documented
					// nor in the extra list makes the indexer throw the InvalidKeyword exception.
					base.ConnectionString = producer.ToConnectionString();
				}
			}
		}

		/// <summary>
		/// Automatically caches the results of SELECT queries into a cache database specified by either <see cref="P:System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder.CacheLocation" /> or both of <see cref="P:System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder.CacheConnection" /> and <see cref="P:System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder.CacheProvider" />.
		/// </summary>
		[DisplayName("Auto Cache")]
		[RefreshProperties(RefreshProperties.All)]
		[DefaultValue(false)]
		[Description("Automatically caches the results of SELECT queries into a cache database specified by either CacheLocation or both of CacheConnection and CacheProvider .")]
		[Category("Caching")]
		public bool AutoCache {
			get {
				// Reads the field, not the base dictionary, so the Clear default comes back even
				// when the keyword was never set.
				var value = _AutoCache;
				return value;
			}
			set {
				// The field is written before the base entry, so both agree once the setter
				// returns.
				_AutoCache = value;
				// SetValue stores the string form, here "True" or "False", under the spaced
				// display name that Keys and Remove use.
				SetValue("Auto Cache", value);
			}
		}

		/// <summary>
		/// The connection string for the cache database. Always used in conjunction with CacheProvider . Setting both properties will override the value set for CacheLocation for caching data.
		/// </summary>
		[RefreshProperties(RefreshProperties.All)]
		[DefaultValue("")]
		[Category("Caching")]
		[Description("The connection string for the cache database. Always used in conjunction with CacheProvider . Setting both properties will override the value set for CacheLocation for caching data.")]
		[DisplayName("Cache Connection")]
		public string CacheConnection {
			get {
				var value = _CacheConnection;
				return value;
			}
			set {
				_CacheConnection = value;
				// Assigning null to a string property stores null in the field and passes null to
				// the base indexer. The base class treats that as removing the entry, so the
				// keyword then drops out of the ConnectionString getter.
				SetValue("Cache Connection", value);
			}
		}

		/// <summary>
		/// Specifies the path to the cache when caching to a file.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Cache Location")]
		[Category("Caching")]
		[Description("Specifies the path to the cache when caching to a file.")]
		[RefreshProperties(RefreshProperties.All)]
		public string CacheLocation {
			get {
				var value = _CacheLocation;
				return value;
			}
			set {
				_CacheLocation = value;
				SetValue("Cache Location", value);
			}
		}

		/// <summary>
		/// Whether or not to cache the table metadata to a file store.
		/// </summary>
		[DefaultValue(false)]
		[DisplayName("Cache Metadata")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("Whether or not to cache the table metadata to a file store.")]
		[Category("Caching")]
		public bool CacheMetadata {
			get {
				var value = _CacheMetadata;
				return value;
			}
			set {
				_CacheMetadata = value;
				SetValue("Cache Metadata", value);
			}
		}

		/// <summary>
		/// The name of the provider to be used to cache data.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Cache Provider")]
		[Description("The name of the provider to be used to cache data.")]
		[RefreshProperties(RefreshProperties.All)]
		[Category("Caching")]
		public string CacheProvider {
			get {
				var value = _CacheProvider;
				return value;
			}
			set {
				_CacheProvider = value;
				SetValue("Cache Provider", value);
			}
		}

		/// <summary>
		/// With AutoCache set, caches each row read from a SELECT query's results. Without this, the provider will attempt to fully replicate the table before executing the actual query against the replication database.
		/// </summary>
		[DefaultValue(false)]
		[RefreshProperties(RefreshProperties.All)]
		[DisplayName("Cache Query Result")]
		[Description("With AutoCache set, caches each row read from a SELECT query's results. Without this, the provider will attempt to fully replicate the table before executing the actual query against the replication database.")]
		[Category("Caching")]
		public bool CacheQueryResult {
			get {
				var value = _CacheQueryResult;
				return value;
			}
			set {
				_CacheQueryResult = value;
				SetValue("Cache Query Result", value);
			}
		}

		/// <summary>
		/// The tolerance for stale data in the cache specified in seconds when using AutoCache .
		/// </summary>
		[RefreshProperties(RefreshProperties.All)]
		[DefaultValue("600")]
		[DisplayName("Cache Tolerance")]
		[Description("The tolerance for stale data in the cache specified in seconds when using AutoCache .")]
		[Category("Caching")]
		public string CacheTolerance {
			get {
				var value = _CacheTolerance;
				return value;
			}
			set {
				_CacheTolerance = value;
				// Held as text; nothing here checks that it is a number, so any string assigned
				// directly or through the indexer is kept and written back unchanged.
				SetValue("Cache Tolerance", value);
			}
		}

		/// <summary>
		/// The OAuth callback URL to return to when authenticating. This value must match the callback URL you specify in your app settings.
		/// </summary>
		[DefaultValue("")]
		[RefreshProperties(RefreshProperties.All)]
		[DisplayName("Callback URL")]
		[Description("The OAuth callback URL to return to when authenticating. This value must match the callback URL you specify in your app settings.")]
		[Category("OAuth")]
		public string CallbackURL {
			get {
				var value = _CallbackURL;
				return value;
			}
			set {
				_CallbackURL = value;
				SetValue("Callback URL", value);
			}
		}

		/// <summary>
		/// The unique identifier of a given company in QuickBooks Online.
		/// </summary>
		[DefaultValue("")]
		[RefreshProperties(RefreshProperties.All)]
		[DisplayName("Company Id")]
		[Description("The unique identifier of a given company in QuickBooks Online.")]
		[Category("Authentication")]
		public string CompanyId {
			get {
				var value = _CompanyId;
				return value;
			}
			set {
				// CompanyId is named by the class-level DefaultProperty attribute, so a designer's
				// property grid selects it first.
				_CompanyId = value;
				SetValue("Company Id", value);
			}
		}

		/// <summary>
		/// The country code for the edition of QuickBooks Online being used.
		/// </summary>
		[DefaultValue("US")]
		[CandidateValue("US,AU,CA,IN,UK")]
		[DisplayName("Country Code")]
		[Category("")]
		[TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderConverter))]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The country code for the edition of QuickBooks Online being used.")]
		public string CountryCode {
			get {
				var value = _CountryCode;
				return value;
			}
			set {
				// The candidate list on this property is metadata only. The setter accepts any
				// text, including codes outside US, AU, CA, IN and UK, and an empty string.
				_CountryCode = value;
				SetValue("Country Code", value);
			}
		}

		/// <summary>
		/// A password used to authenticate to a proxy-based firewall.
		/// </summary>
		[DefaultValue("")]
		[PasswordPropertyText(true)]
		[DisplayName("Firewall Password")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("A password used to authenticate to a proxy-based firewall.")]
		[Category("Firewall")]
		public string FirewallPassword {
			get {
				var value = _FirewallPassword;
				return value;
			}
			set {
				_FirewallPassword = value;
				// PasswordPropertyText only changes how a property grid displays the value. The
				// setter stores the plain text in the field and the base dictionary, and the
				// ConnectionString getter writes it out like any other set keyword.
				SetValue("Firewall Password", value);
			}
		}

		/// <summary>
		/// The TCP port for a proxy-based firewall.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Firewall Port")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The TCP port for a proxy-based firewall.")]
		[Category("Firewall")]
		public string FirewallPort {
			get {
				var value = _FirewallPort;
				return value;
			}
			set {
				_FirewallPort = value;
				SetValue("Firewall Port", value);
			}
		}

		/// <summary>
		/// The name or IP address of a proxy-based firewall.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Firewall Server")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The name or IP address of a proxy-based firewall.")]
		[Category("Firewall")]
		public string FirewallServer {
			get {
				var value = _FirewallServer;
				return value;
			}
			set {
				_FirewallServer = value;
				SetValue("Firewall Server", value);
			}
		}

		/// <summary>
		/// The protocol used by a proxy-based firewall.
		/// </summary>
		[DefaultValue("NONE")]
		[CandidateValue("NONE,TUNNEL,SOCKS4,SOCKS5")]
		[DisplayName("Firewall Type")]
		[RefreshProperties(RefreshProperties.All)]
		[TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderConverter))]
		[Description("The protocol used by a proxy-based firewall.")]
		[Category("Firewall")]
		public string FirewallType {
			get {
				var value = _FirewallType;
				return value;
			}
			set {
				_FirewallType = value;
				SetValue("Firewall Type", value);
			}
		}

		/// <summary>
		/// The user name to use to authenticate with a proxy-based firewall.
		/// </summary>
		[DefaultValue("")]
		[RefreshProperties(RefreshProperties.All)]
		[DisplayName("Firewall User")]
		[Description("The user name to use to authenticate with a proxy-based firewall.")]
		[Category("Firewall")]
		public string FirewallUser {
			get {
				var value = _FirewallUser;
				return value;
			}
			set {
				_FirewallUser = value;
				SetValue("Firewall User", value);
			}
		}

		/// <summary>
		/// Whether or not to hide line totals on line item tables.
		/// </summary>
		[DefaultValue(false)]
		[RefreshProperties(RefreshProperties.All)]
		[Category("")]
		[DisplayName("Hide Line Totals")]
		[Description("Whether or not to hide line totals on line item tables.")]
		public bool HideLineTotals {
			get {
				var value = _HideLineTotals;
				return value;
			}
			set {
				_HideLineTotals = value;
				SetValue("Hide Line Totals", value);
			}
		}

		/// <summary>
		/// Set this property to initiate the process to obtain or refresh the OAuth access token when you connect.
		/// </summary>
		[DefaultValue("OFF")]
		[CandidateValue("OFF,GETANDREFRESH,REFRESH")]
		[DisplayName("Initiate OAuth")]
		[RefreshProperties(RefreshProperties.All)]
		[TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderConverter))]
		[Description("Set this property to initiate the process to obtain or refresh the OAuth access token when you connect.")]
		[Category("OAuth")]
		public string InitiateOAuth {
			get {
				var value = _InitiateOAuth;
				return value;
			}
			set {
				_InitiateOAuth = value;
				// As with the other keywords that carry a candidate list, any string is stored.
				// Clear and Remove return it to "OFF".
				SetValue("Initiate OAuth", value);
			}
		}

		/// <summary>
		/// A path to the directory that contains the schema files defining tables, views, and stored procedures.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Location")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("A path to the directory that contains the schema files defining tables, views, and stored procedures.")]
		[Category("Schema")]
		[Editor(typeof(FolderSelector), typeof(System.Drawing.Design.UITypeEditor))]
		public string Location {
			get {
				var value = _Location;
				return value;
			}
			set {
				_Location = value;
				SetValue("Location", value);
			}
		}

		/// <summary>
		/// A path to the log file.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Logfile")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("A path to the log file.")]
		[Category("Logging")]
		[Editor(typeof(FileSelector), typeof(System.Drawing.Design.UITypeEditor))]
		public string Logfile {
			get {
				var value = _Logfile;
				return value;
			}
			set {
				_Logfile = value;
				SetValue("Logfile", value);
			}
		}

		/// <summary>
		/// A string specifying the maximum size in bytes for a log file (ex: 10MB).  When the limit is hit, a new log is created in the same folder with the date and time appended to the end.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Max Log File Size")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("A string specifying the maximum size in bytes for a log file (ex: 10MB).  When the limit is hit, a new log is created in the same folder with the date and time appended to the end.")]
		[Category("Logging")]
		public string MaxLogFileSize {
			get {
				var value = _MaxLogFileSize;
				return value;
			}
			set {
				_MaxLogFileSize = value;
				SetValue("Max Log File Size", value);
			}
		}

		/// <summary>
		/// The access token for connecting using OAuth.
		/// </summary>
		[DefaultValue("")]
		[MyBrowsable()]
		[DisplayName("OAuth Access Token")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The access token for connecting using OAuth.")]
		[Category("OAuth")]
		public string OAuthAccessToken {
			get {
				var value = _OAuthAccessToken;
				return value;
			}
			set {
				_OAuthAccessToken = value;
				SetValue("OAuth Access Token", value);
			}
		}

		/// <summary>
		/// The OAuth access token secret for connecting using OAuth.
		/// </summary>
		[DefaultValue("")]
		[MyBrowsable()]
		[DisplayName("OAuth Access Token Secret")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The OAuth access token secret for connecting using OAuth.")]
		[Category("OAuth")]
		public string OAuthAccessTokenSecret {
			get {
				var value = _OAuthAccessTokenSecret;
				return value;
			}
			set {
				_OAuthAccessTokenSecret = value;
				SetValue("OAuth Access Token Secret", value);
			}
		}

		/// <summary>
		/// The client Id assigned when you register your application with an OAuth authorization server.
		/// </summary>
		[DefaultValue("")]
		[MyBrowsable()]
		[DisplayName("OAuth Client Id")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The client Id assigned when you register your application with an OAuth authorization server.")]
		[Category("OAuth")]
		public string OAuthClientId {
			get {
				var value = _OAuthClientId;
				return value;
			}
			set {
				_OAuthClientId = value;
				SetValue("OAuth Client Id", value);
			}
		}

		/// <summary>
		/// The client secret assigned when you register your application with an OAuth authorization server.
		/// </summary>
		[DefaultValue("")]
		[MyBrowsable()]
		[DisplayName("OAuth Client Secret")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The client secret assigned when you register your application with an OAuth authorization server.")]
		[Category("OAuth")]
		public string OAuthClientSecret {
			get {
				var value = _OAuthClientSecret;
				return value;
			}
			set {
				_OAuthClientSecret = value;
				SetValue("OAuth Client Secret", value);
			}
		}

		/// <summary>
		/// The OAuth refresh token for the corresponding OAuth access token.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("OAuth Refresh Token")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The OAuth refresh token for the corresponding OAuth access token.")]
		[Category("OAuth")]
		public string OAuthRefreshToken {
			get {
				var value = _OAuthRefreshToken;
				return value;
			}
			set {
				_OAuthRefreshToken = value;
				SetValue("OAuth Refresh Token", value);
			}
		}

		/// <summary>
		/// The location of the settings file where OAuth values are saved when InitiateOAuth is set to GETANDREFRESH or REFRESH.
		/// </summary>
		[DefaultValue("%APPDATA%\\CData\\QuickBooksOnline Data Provider\\OAuthSettings.txt")]
		[DisplayName("OAuth Settings Location")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The location of the settings file where OAuth values are saved when InitiateOAuth is set to GETANDREFRESH or REFRESH.")]
		[Category("OAuth")]
		public string OAuthSettingsLocation {
			get {
				var value = _OAuthSettingsLocation;
				return value;
			}
			set {
				_OAuthSettingsLocation = value;
				// The default text holds an unexpanded %APPDATA% token, and nothing in this class
				// expands it. Clear and Remove reset it to exactly the string in the DefaultValue
				// attribute.
				SetValue("OAuth Settings Location", value);
			}
		}

		/// <summary>
		/// Set OAuth version of your application.
		/// </summary>
		[DefaultValue("2.0")]
		[CandidateValue("1.0,2.0")]
		[DisplayName("OAuth Version")]
		[RefreshProperties(RefreshProperties.All)]
		[TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderConverter))]
		[Description("Set OAuth version of your application.")]
		[Category("OAuth")]
		public string OAuthVersion {
			get {
				var value = _OAuthVersion;
				return value;
			}
			set {
				_OAuthVersion = value;
				SetValue("OAuth Version", value);
			}
		}

		/// <summary>
		/// Use offline mode to get the data from the cache instead of the live source.
		/// </summary>
		[DefaultValue(false)]
		[DisplayName("Offline")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("Use offline mode to get the data from the cache instead of the live source.")]
		[Category("Caching")]
		public bool Offline {
			get {
				var value = _Offline;
				return value;
			}
			set {
				_Offline = value;
				SetValue("Offline", value);
			}
		}

		/// <summary>
		/// The other parameters necessary to connect to a data source, such as username and password, when applicable.
		/// </summary>
		[DefaultValue("")]
		[RefreshProperties(RefreshProperties.All)]
		[Category("")]
		[DisplayName("Other")]
		[Description("The other parameters necessary to connect to a data source, such as username and password, when applicable.")]
		public string Other {
			get {
				var value = _Other;
				return value;
			}
			set {
				_Other = value;
				// Stored as one opaque string value; its inner content is not split into keywords
				// by this class.
				SetValue("Other", value);
			}
		}

		/// <summary>
		/// The maximum number of results to return per page from QuickBooks Online.
		/// </summary>
		[DefaultValue("500")]
		[DisplayName("Pagesize")]
		[RefreshProperties(RefreshProperties.All)]
		[Category("")]
		[Description("The maximum number of results to return per page from QuickBooks Online.")]
		public string Pagesize {
			get {
				var value = _Pagesize;
				return value;
			}
			set {
				_Pagesize = value;
				// Default "500" is text; a non-numeric page size is accepted here without
				// complaint.
				SetValue("Pagesize", value);
			}
		}

		/// <summary>
		/// The allowed idle time for a connection.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Pool Idle Timeout")]
		[RefreshProperties(RefreshProperties.All)]
		[Category("")]
		[Description("The allowed idle time for a connection.")]
		public string PoolIdleTimeout {
			get {
				var value = _PoolIdleTimeout;
				return value;
			}
			set {
				_PoolIdleTimeout = value;
				SetValue("Pool Idle Timeout", value);
			}
		}

		/// <summary>
		/// The maximum connections in the pool.
		/// </summary>
		[DefaultValue("100")]
		[Category("")]
		[DisplayName("Pool Max Size")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The maximum connections in the pool.")]
		public string PoolMaxSize {
			get {
				var value = _PoolMaxSize;
				return value;
			}
			set {
				_PoolMaxSize = value;
				// Default "100" is text like the other pool settings. PoolIdleTimeout and
				// PoolWaitTime default to empty strings instead.
				SetValue("Pool Max Size", value);
			}
		}

		/// <summary>
		/// The max seconds to wait for an available connection.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Pool Wait Time")]
		[RefreshProperties(RefreshProperties.All)]
		[Category("")]
		[Description("The max seconds to wait for an available connection.")]
		public string PoolWaitTime {
			get {
				var value = _PoolWaitTime;
				return value;
			}
			set {
				_PoolWaitTime = value;
				SetValue("Pool Wait Time", value);
			}
		}

		/// <summary>
		/// The authentication type to use to authenticate to the ProxyServer proxy.
		/// </summary>
		[DefaultValue("BASIC")]
		[CandidateValue("BASIC,DIGEST,NONE,NEGOTIATE,NTLM,PROPRIETARY")]
		[DisplayName("Proxy Auth Scheme")]
		[RefreshProperties(RefreshProperties.All)]
		[TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderConverter))]
		[Description("The authentication type to use to authenticate to the ProxyServer proxy.")]
		[Category("Proxy")]
		public string ProxyAuthScheme {
			get {
				var value = _ProxyAuthScheme;
				return value;
			}
			set {
				_ProxyAuthScheme = value;
				SetValue("Proxy Auth Scheme", value);
			}
		}

		/// <summary>
		/// This indicates whether to use the system proxy settings or not. Set ProxyAutoDetect to FALSE to use custom proxy settings. This  takes precedence over other proxy settings.
		/// </summary>
		[DefaultValue(true)]
		[DisplayName("Proxy Auto Detect")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("This indicates whether to use the system proxy settings or not. Set ProxyAutoDetect to FALSE to use custom proxy settings. This  takes precedence over other proxy settings.")]
		[Category("Proxy")]
		public bool ProxyAutoDetect {
			get {
				var value = _ProxyAutoDetect;
				return value;
			}
			set {
				_ProxyAutoDetect = value;
				// ProxyAutoDetect and SupportEnhancedSQL are the two boolean keywords whose
				// default is true. Clear and Remove set this one back to true, so removing the
				// keyword turns detection on rather than off.
				SetValue("Proxy Auto Detect", value);
			}
		}

		/// <summary>
		/// A semicolon separated list of hosts or IPs that will be exempt from connecting through the ProxyServer .
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Proxy Exceptions")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("A semicolon separated list of hosts or IPs that will be exempt from connecting through the ProxyServer .")]
		[Category("Proxy")]
		public string ProxyExceptions {
			get {
				var value = _ProxyExceptions;
				return value;
			}
			set {
				_ProxyExceptions = value;
				SetValue("Proxy Exceptions", value);
			}
		}

		/// <summary>
		/// A password to be used to authenticate to the ProxyServer proxy.
		/// </summary>
		[DefaultValue("")]
		[PasswordPropertyText(true)]
		[DisplayName("Proxy Password")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("A password to be used to authenticate to the ProxyServer proxy.")]
		[Category("Proxy")]
		public string ProxyPassword {
			get {
				var value = _ProxyPassword;
				return value;
			}
			set {
				_ProxyPassword = value;
				SetValue("Proxy Password", value);
			}
		}

		/// <summary>
		/// The TCP port the ProxyServer proxy is running on.
		/// </summary>
		[DefaultValue("80")]
		[DisplayName("Proxy Port")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The TCP port the ProxyServer proxy is running on.")]
		[Category("Proxy")]
		public string ProxyPort {
			get {
				var value = _ProxyPort;
				return value;
			}
			set {
				_ProxyPort = value;
				SetValue("Proxy Port", value);
			}
		}

		/// <summary>
		/// The hostname or IP address of a proxy to route HTTP traffic through.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Proxy Server")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The hostname or IP address of a proxy to route HTTP traffic through.")]
		[Category("Proxy")]
		public string ProxyServer {
			get {
				var value = _ProxyServer;
				return value;
			}
			set {
				_ProxyServer = value;
				SetValue("Proxy Server", value);
			}
		}

		/// <summary>
		/// The SSL type to use when connecting to the ProxyServer proxy.
		/// </summary>
		[DefaultValue("AUTO")]
		[CandidateValue("AUTO,ALWAYS,NEVER,TUNNEL")]
		[DisplayName("Proxy SSL Type")]
		[RefreshProperties(RefreshProperties.All)]
		[TypeConverter(typeof(QuickBooksOnlineConnectionStringBuilderConverter))]
		[Description("The SSL type to use when connecting to the ProxyServer proxy.")]
		[Category("Proxy")]
		public string ProxySSLType {
			get {
				var value = _ProxySSLType;
				return value;
			}
			set {
				_ProxySSLType = value;
				SetValue("Proxy SSL Type", value);
			}
		}

		/// <summary>
		/// A user name to be used to authenticate to the ProxyServer proxy.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Proxy User")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("A user name to be used to authenticate to the ProxyServer proxy.")]
		[Category("Proxy")]
		public string ProxyUser {
			get {
				var value = _ProxyUser;
				return value;
			}
			set {
				_ProxyUser = value;
				SetValue("Proxy User", value);
			}
		}

		/// <summary>
		/// Indicates whether or not to include pseudo columns as columns to the table.
		/// </summary>
		[DefaultValue("")]
		[RefreshProperties(RefreshProperties.All)]
		[DisplayName("Pseudo Columns")]
		[Category("")]
		[Description("Indicates whether or not to include pseudo columns as columns to the table.")]
		public string PseudoColumns {
			get {
				var value = _PseudoColumns;
				return value;
			}
			set {
				_PseudoColumns = value;
				SetValue("Pseudo Columns", value);
			}
		}

		/// <summary>
		/// You can use this property to enforce read-only access to QuickBooks Online from the provider.
		/// </summary>
		[DefaultValue(false)]
		[RefreshProperties(RefreshProperties.All)]
		[DisplayName("Readonly")]
		[Category("")]
		[Description("You can use this property to enforce read-only access to QuickBooks Online from the provider.")]
		public bool Readonly {
			get {
				var value = _Readonly;
				return value;
			}
			set {
				_Readonly = value;
				SetValue("Readonly", value);
			}
		}

		/// <summary>
		/// The runtime key used for licensing.
		/// </summary>
		[DefaultValue("")]
		[RefreshProperties(RefreshProperties.All)]
		[DisplayName("RTK")]
		[Category("")]
		[Description("The runtime key used for licensing.")]
		public string RTK {
			get {
				var value = _RTK;
				return value;
			}
			set {
				_RTK = value;
				SetValue("RTK", value);
			}
		}

		/// <summary>
		/// The certificate to be accepted from the server when connecting using TLS/SSL.
		/// </summary>
		[DefaultValue("")]
		[RefreshProperties(RefreshProperties.All)]
		[DisplayName("SSL Server Cert")]
		[Category("")]
		[Description("The certificate to be accepted from the server when connecting using TLS/SSL.")]
		[Editor(typeof(MultilineStringEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public string SSLServerCert {
			get {
				var value = _SSLServerCert;
				return value;
			}
			set {
				_SSLServerCert = value;
				// The value may span several lines from the multi-line editor; it is kept as one
				// pair value, and ConnectionStringBuilder decides how it is written.
				SetValue("SSL Server Cert", value);
			}
		}

		/// <summary>
		/// Enhances SQL functionality beyond what can be supported through the API directly, by enabling in-memory client-side processing.
		/// </summary>
		[DefaultValue(true)]
		[RefreshProperties(RefreshProperties.All)]
		[Category("")]
		[DisplayName("Support Enhanced SQL")]
		[Description("Enhances SQL functionality beyond what can be supported through the API directly, by enabling in-memory client-side processing.")]
		public bool SupportEnhancedSQL {
			get {
				var value = _SupportEnhancedSQL;
				return value;
			}
			set {
				_SupportEnhancedSQL = value;
				// Defaults to true like ProxyAutoDetect, so Remove re-enables it.
				SetValue("Support Enhanced SQL", value);
			}
		}

		/// <summary>
		/// Restrict the tables reported to a subset of the available tables. For example: Tables=TableA,TableB,TableC.
		/// </summary>
		[DefaultValue("")]
		[RefreshProperties(RefreshProperties.All)]
		[DisplayName("Tables")]
		[Description("Restrict the tables reported to a subset of the available tables. For example: Tables=TableA,TableB,TableC.")]
		[Category("Schema")]
		public string Tables {
			get {
				var value = _Tables;
				return value;
			}
			set {
				_Tables = value;
				// Stored as one comma-separated string; the names are not split, trimmed or
				// checked here, and Views is handled the same way.
				SetValue("Tables", value);
			}
		}

		/// <summary>
		/// A timeout, in seconds, for the provider to keep open the connection to QuickBooks Online. The value must be greater than 0. If not set or set to 0, the Timeout will default to 60.
		/// </summary>
		[DefaultValue("60")]
		[RefreshProperties(RefreshProperties.All)]
		[Category("")]
		[DisplayName("Timeout")]
		[Description("A timeout, in seconds, for the provider to keep open the connection to QuickBooks Online. The value must be greater than 0. If not set or set to 0, the Timeout will default to 60.")]
		public string Timeout {
			get {
				var value = _Timeout;
				return value;
			}
			set {
				_Timeout = value;
				// The text is stored as given, "0" included; no fallback to 60 is applied in this
				// class.
				SetValue("Timeout", value);
			}
		}

		/// <summary>
		/// Enables connection pooling.
		/// </summary>
		[DefaultValue("false")]
		[DisplayName("Use Connection Pooling")]
		[RefreshProperties(RefreshProperties.All)]
		[Category("")]
		[Description("Enables connection pooling.")]
		public string UseConnectionPooling {
			get {
				var value = _UseConnectionPooling;
				return value;
			}
			set {
				_UseConnectionPooling = value;
				// Unlike the bool keywords, pooling is held as a string. TrySetValue stores any
				// text for it through Convert.ToString, so "yes" is accepted here, while the same
				// text on a bool keyword throws FormatException.
				SetValue("Use Connection Pooling", value);
			}
		}

		/// <summary>
		/// A boolean indicating if you are using a Sandbox account.
		/// </summary>
		[DefaultValue(false)]
		[RefreshProperties(RefreshProperties.All)]
		[DisplayName("Use Sandbox")]
		[Description("A boolean indicating if you are using a Sandbox account.")]
		[Category("Authentication")]
		public bool UseSandbox {
			get {
				var value = _UseSandbox;
				return value;
			}
			set {
				_UseSandbox = value;
				SetValue("Use Sandbox", value);
			}
		}

		/// <summary>
		/// The verbosity level that determines the amount of detail included in the log file.
		/// </summary>
		[DefaultValue("1")]
		[RefreshProperties(RefreshProperties.All)]
		[DisplayName("Verbosity")]
		[Description("The verbosity level that determines the amount of detail included in the log file.")]
		[Category("Logging")]
		public string Verbosity {
			get {
				var value = _Verbosity;
				return value;
			}
			set {
				_Verbosity = value;
				// Default is the text "1"; the level is not parsed or range-checked here.
				SetValue("Verbosity", value);
			}
		}

		/// <summary>
		/// Restrict the views reported to a subset of the available tables. For example: Views=ViewsA,ViewsB,ViewsC.
		/// </summary>
		[DefaultValue("")]
		[DisplayName("Views")]
		[Description("Restrict the views reported to a subset of the available tables. For example: Views=ViewsA,ViewsB,ViewsC.")]
		[RefreshProperties(RefreshProperties.All)]
		[Category("Schema")]
		public string Views {
			get {
				var value = _Views;
				return value;
			}
			set {
				_Views = value;
				SetValue("Views", value);
			}
		}

		#endregion

		/// <summary>
		/// Replaces the base indexer so every access by name goes through the typed properties and
		/// the extra-keyword dictionary. A key that is neither documented nor in the extra list
		/// throws ArgumentException on both get and set.
		/// </summary>
		public override object this[string key] {
			get {
				object value = null;
				// TryGetValue strips whitespace, so this["Proxy Port"] and this["proxyport"] both
				// return ProxyPort. An extra keyword that was never set returns null rather than
				// throwing.
				if (TryGetValue(key, out value)) {
					return value;
				}
				else {
					throw InvalidKeyword(key);
				}
			}
			set {
				// TrySetValue converts the value to the property's type first. For a bool keyword,
				// text other than true or false makes Convert.ToBoolean throw FormatException
				// before anything is stored.
				if (!TrySetValue(key, value)) {
					throw InvalidKeyword(key);
				}
			}
		}

		#region Public methods

		/// <summary>
		/// Resets the contents of this System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder to their defaults.
		/// </summary>
		public override void Clear() {
			// base.Clear empties the base dictionary first, so no keyword counts as set. Each
			// field then gets the same default its DefaultValue attribute declares, and Remove
			// repeats these values one keyword at a time.
			base.Clear();
			_AutoCache = false;
			_CacheConnection = "";
			_CacheLocation = "";
			_CacheMetadata = false;
			_CacheProvider = "";
			_CacheQueryResult = false;
			_CacheTolerance = "600";
			_CallbackURL = "";
			_CompanyId = "";
			_CountryCode = "US";
			_FirewallPassword = "";
			_FirewallPort = "";
			_FirewallServer = "";
			_FirewallType = "NONE";
			_FirewallUser = "";
			_HideLineTotals = false;
			_InitiateOAuth = "OFF";
			_Location = "";
			_Logfile = "";
			_MaxLogFileSize = "";
			_OAuthAccessToken = "";
			_OAuthAccessTokenSecret = "";
			_OAuthClientId = "";
			_OAuthClientSecret = "";
			_OAuthRefreshToken = "";
			_OAuthSettingsLocation = "%APPDATA%\\CData\\QuickBooksOnline Data Provider\\OAuthSettings.txt";
			_OAuthVersion = "2.0";
			_Offline = false;
			_Other = "";
			_Pagesize = "500";
			_PoolIdleTimeout = "";
			_PoolMaxSize = "100";
			_PoolWaitTime = "";
			_ProxyAuthScheme = "BASIC";
			_ProxyAutoDetect = true;
			_ProxyExceptions = "";
			_ProxyPassword = "";
			_ProxyPort = "80";
			_ProxyServer = "";
			_ProxySSLType = "AUTO";
			_ProxyUser = "";
			_PseudoColumns = "";
			_Readonly = false;
			_RTK = "";
			_SSLServerCert = "";
			_SupportEnhancedSQL = true;
			_Tables = "";
			_Timeout = "60";
			// Pooling is a string, so the default is the text "false", not a bool.
			_UseConnectionPooling = "false";
			_UseSandbox = false;
			_Verbosity = "1";
			_Views = "";
			// Dropping the dictionary discards every extra keyword value, while the name list in
			// _providerUndocumentedPropertyList is kept.
			this._undocumentedProperties = null;
		}

		/// <summary>
		/// The list of normalized and valid connection properties as managed by System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder.
		/// </summary>
		public override ICollection Keys {
			// Returns the documented display names only, in the fixed order used by the
			// ConnectionString getter. Extra keywords are not listed, and the list is the same
			// whether or not any keyword has been set.
			get {
				if (_validKeyWords == null) {
					List<string> validKeyWords = new System.Collections.Generic.List<string>();
					validKeyWords.Add("Auto Cache");
					validKeyWords.Add("Cache Connection");
					validKeyWords.Add("Cache Location");
					validKeyWords.Add("Cache Metadata");
					validKeyWords.Add("Cache Provider");
					validKeyWords.Add("Cache Query Result");
					validKeyWords.Add("Cache Tolerance");
					validKeyWords.Add("Callback URL");
					validKeyWords.Add("Company Id");
					validKeyWords.Add("Country Code");
					validKeyWords.Add("Firewall Password");
					validKeyWords.Add("Firewall Port");
					validKeyWords.Add("Firewall Server");
					validKeyWords.Add("Firewall Type");
					validKeyWords.Add("Firewall User");
					validKeyWords.Add("Hide Line Totals");
					validKeyWords.Add("Initiate OAuth");
					validKeyWords.Add("Location");
					validKeyWords.Add("Logfile");
					validKeyWords.Add("Max Log File Size");
					validKeyWords.Add("OAuth Access Token");
					validKeyWords.Add("OAuth Access Token Secret");
					validKeyWords.Add("OAuth Client Id");
					validKeyWords.Add("OAuth Client Secret");
					validKeyWords.Add("OAuth Refresh Token");
					validKeyWords.Add("OAuth Settings Location");
					validKeyWords.Add("OAuth Version");
					validKeyWords.Add("Offline");
					validKeyWords.Add("Other");
					validKeyWords.Add("Pagesize");
					validKeyWords.Add("Pool Idle Timeout");
					validKeyWords.Add("Pool Max Size");
					validKeyWords.Add("Pool Wait Time");
					validKeyWords.Add("Proxy Auth Scheme");
					validKeyWords.Add("Proxy Auto Detect");
					validKeyWords.Add("Proxy Exceptions");
					validKeyWords.Add("Proxy Password");
					validKeyWords.Add("Proxy Port");
					validKeyWords.Add("Proxy Server");
					validKeyWords.Add("Proxy SSL Type");
					validKeyWords.Add("Proxy User");
					validKeyWords.Add("Pseudo Columns");
					validKeyWords.Add("Readonly");
					validKeyWords.Add("RTK");
					validKeyWords.Add("SSL Server Cert");
					validKeyWords.Add("Support Enhanced SQL");
					validKeyWords.Add("Tables");
					validKeyWords.Add("Timeout");
					validKeyWords.Add("Use Connection Pooling");
					validKeyWords.Add("Use Sandbox");
					validKeyWords.Add("Verbosity");
					validKeyWords.Add("Views");
					// Wrapping a copied array keeps the cached list read-only, so callers cannot
					// add to it.
					_validKeyWords = new ReadOnlyCollection<string>(validKeyWords.ToArray());
				}
				return _validKeyWords;
			}
		}

		/// <summary>
		/// Removes the entry with the specified key from the System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder instance.
		/// </summary>
		/// <param name="key">The key of the key/value pair to be removed from the connection string in this System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder.</param>
		/// <returns>true if the key existed within the connection string and was removed; false if the key did not exist.</returns>
		public override bool Remove(string key) {
			// Each branch matches the spaced display name case-insensitively and resets its field
			// only when base.Remove reports that the keyword was present. Removing an unset
			// keyword therefore leaves the field alone and returns false. Compact forms such as
			// "autocache" match no branch and also return false, as do extra keywords, which live
			// outside the base dictionary.
			if (_comparer.Compare(key, "Auto Cache") == 0 && base.Remove(key)) {
				// The field returns to its Clear default, so the getter and the ConnectionString
				// text agree that the keyword is unset.
				this._AutoCache = false;
				return true;
			}
			else if (_comparer.Compare(key, "Cache Connection") == 0 && base.Remove(key)) {
				this._CacheConnection = "";
				return true;
			}
			else if (_comparer.Compare(key, "Cache Location") == 0 && base.Remove(key)) {
				this._CacheLocation = "";
				return true;
			}
			else if (_comparer.Compare(key, "Cache Metadata") == 0 && base.Remove(key)) {
				this._CacheMetadata = false;
				return true;
			}
			else if (_comparer.Compare(key, "Cache Provider") == 0 && base.Remove(key)) {
				this._CacheProvider = "";
				return true;
			}
			else if (_comparer.Compare(key, "Cache Query Result") == 0 && base.Remove(key)) {
				this._CacheQueryResult = false;
				return true;
			}
			else if (_comparer.Compare(key, "Cache Tolerance") == 0 && base.Remove(key)) {
				this._CacheTolerance = "600";
				return true;
			}
			else if (_comparer.Compare(key, "Callback URL") == 0 && base.Remove(key)) {
				this._CallbackURL = "";
				return true;
			}
			else if (_comparer.Compare(key, "Company Id") == 0 && base.Remove(key)) {
				this._CompanyId = "";
				return true;
			}
			else if (_comparer.Compare(key, "Country Code") == 0 && base.Remove(key)) {
				this._CountryCode = "US";
				return true;
			}
			else if (_comparer.Compare(key, "Firewall Password") == 0 && base.Remove(key)) {
				this._FirewallPassword = "";
				return true;
			}
			else if (_comparer.Compare(key, "Firewall Port") == 0 && base.Remove(key)) {
				this._FirewallPort = "";
				return true;
			}
			else if (_comparer.Compare(key, "Firewall Server") == 0 && base.Remove(key)) {
				this._FirewallServer = "";
				return true;
			}
			else if (_comparer.Compare(key, "Firewall Type") == 0 && base.Remove(key)) {
				this._FirewallType = "NONE";
				return true;
			}
			else if (_comparer.Compare(key, "Firewall User") == 0 && base.Remove(key)) {
				this._FirewallUser = "";
				return true;
			}
			else if (_comparer.Compare(key, "Hide Line Totals") == 0 && base.Remove(key)) {
				this._HideLineTotals = false;
				return true;
			}
			else if (_comparer.Compare(key, "Initiate OAuth") == 0 && base.Remove(key)) {
				this._InitiateOAuth = "OFF";
				return true;
			}
			else if (_comparer.Compare(key, "Location") == 0 && base.Remove(key)) {
				this._Location = "";
				return true;
			}
			else if (_comparer.Compare(key, "Logfile") == 0 && base.Remove(key)) {
				this._Logfile = "";
				return true;
			}
			else if (_comparer.Compare(key, "Max Log File Size") == 0 && base.Remove(key)) {
				this._MaxLogFileSize = "";
				return true;
			}
			else if (_comparer.Compare(key, "OAuth Access Token") == 0 && base.Remove(key)) {
				this._OAuthAccessToken = "";
				return true;
			}
			else if (_comparer.Compare(key, "OAuth Access Token Secret") == 0 && base.Remove(key)) {
				this._OAuthAccessTokenSecret = "";
				return true;
			}
			else if (_comparer.Compare(key, "OAuth Client Id") == 0 && base.Remove(key)) {
				this._OAuthClientId = "";
				return true;
			}
			else if (_comparer.Compare(key, "OAuth Client Secret") == 0 && base.Remove(key)) {
				this._OAuthClientSecret = "";
				return true;
			}
			else if (_comparer.Compare(key, "OAuth Refresh Token") == 0 && base.Remove(key)) {
				this._OAuthRefreshToken = "";
				return true;
			}
			else if (_comparer.Compare(key, "OAuth Settings Location") == 0 && base.Remove(key)) {
				this._OAuthSettingsLocation = "%APPDATA%\\CData\\QuickBooksOnline Data Provider\\OAuthSettings.txt";
				return true;
			}
			else if (_comparer.Compare(key, "OAuth Version") == 0 && base.Remove(key)) {
				this._OAuthVersion = "2.0";
				return true;
			}
			else if (_comparer.Compare(key, "Offline") == 0 && base.Remove(key)) {
				this._Offline = false;
				return true;
			}
			else if (_comparer.Compare(key, "Other") == 0 && base.Remove(key)) {
				this._Other = "";
				return true;
			}
			else if (_comparer.Compare(key, "Pagesize") == 0 && base.Remove(key)) {
				this._Pagesize = "500";
				return true;
			}
			else if (_comparer.Compare(key, "Pool Idle Timeout") == 0 && base.Remove(key)) {
				this._PoolIdleTimeout = "";
				return true;
			}
			else if (_comparer.Compare(key, "Pool Max Size") == 0 && base.Remove(key)) {
				this._PoolMaxSize = "100";
				return true;
			}
			else if (_comparer.Compare(key, "Pool Wait Time") == 0 && base.Remove(key)) {
				this._PoolWaitTime = "";
				return true;
			}
			else if (_comparer.Compare(key, "Proxy Auth Scheme") == 0 && base.Remove(key)) {
				this._ProxyAuthScheme = "BASIC";
				return true;
			}
			else if (_comparer.Compare(key, "Proxy Auto Detect") == 0 && base.Remove(key)) {
				this._ProxyAutoDetect = true;
				return true;
			}
			else if (_comparer.Compare(key, "Proxy Exceptions") == 0 && base.Remove(key)) {
				this._ProxyExceptions = "";
				return true;
			}
			else if (_comparer.Compare(key, "Proxy Password") == 0 && base.Remove(key)) {
				this._ProxyPassword = "";
				return true;
			}
			else if (_comparer.Compare(key, "Proxy Port") == 0 && base.Remove(key)) {
				this._ProxyPort = "80";
				return true;
			}
			else if (_comparer.Compare(key, "Proxy Server") == 0 && base.Remove(key)) {
				this._ProxyServer = "";
				return true;
			}
			else if (_comparer.Compare(key, "Proxy SSL Type") == 0 && base.Remove(key)) {
				this._ProxySSLType = "AUTO";
				return true;
			}
			else if (_comparer.Compare(key, "Proxy User") == 0 && base.Remove(key)) {
				this._ProxyUser = "";
				return true;
			}
			else if (_comparer.Compare(key, "Pseudo Columns") == 0 && base.Remove(key)) {
				this._PseudoColumns = "";
				return true;
			}
			else if (_comparer.Compare(key, "Readonly") == 0 && base.Remove(key)) {
				this._Readonly = false;
				return true;
			}
			else if (_comparer.Compare(key, "RTK") == 0 && base.Remove(key)) {
				this._RTK = "";
				return true;
			}
			else if (_comparer.Compare(key, "SSL Server Cert") == 0 && base.Remove(key)) {
				this._SSLServerCert = "";
				return true;
			}
			else if (_comparer.Compare(key, "Support Enhanced SQL") == 0 && base.Remove(key)) {
				this._SupportEnhancedSQL = true;
				return true;
			}
			else if (_comparer.Compare(key, "Tables") == 0 && base.Remove(key)) {
				this._Tables = "";
				return true;
			}
			else if (_comparer.Compare(key, "Timeout") == 0 && base.Remove(key)) {
				this._Timeout = "60";
				return true;
			}
			else if (_comparer.Compare(key, "Use Connection Pooling") == 0 && base.Remove(key)) {
				// Resets to the text "false", matching the string type of this keyword.
				this._UseConnectionPooling = "false";
				return true;
			}
			else if (_comparer.Compare(key, "Use Sandbox") == 0 && base.Remove(key)) {
				this._UseSandbox = false;
				return true;
			}
			else if (_comparer.Compare(key, "Verbosity") == 0 && base.Remove(key)) {
				this._Verbosity = "1";
				return true;
			}
			else if (_comparer.Compare(key, "Views") == 0 && base.Remove(key)) {
				this._Views = "";
				return true;
			}
			else {
				// Reached for unknown names, compact spellings, extra keywords and documented
				// keywords that had no base entry; no field changes in these cases.
				return false;
			}
		}

		private Exception InvalidKeyword(string keyword) {
			// Builds the exception that both indexer accessors throw; CacheErrors.Format places
			// the keyword into the message, and the caller performs the throw.
			return new System.ArgumentException(CacheErrors.Format("Keyword not supported: '{0}'", new object[] { keyword }));
		}
		#endregion

		private void SetValue(string key, object value) {
			// Stores the string form under the given display name, or null when the value is null,
			// which the base indexer takes as removal. Convert.ToString uses the current culture
			// here while the ConnectionString getter uses the invariant one; for the bool and
			// string values passed in, both give the same text.
			base[key] = (value == null ? null : Convert.ToString(value));
		}

		/// <summary>
		/// Indicates whether the specified key exists in this QuickBooksOnlineConnectionStringBuilder object.
		/// </summary>
		/// <param name="key">The key to locate in the QuickBooksOnlineConnectionStringBuilder.</param>
		/// <param name="value">The value associated with the specified key. If the specified key is not found, the out parameter is a null reference (Nothing in Visual Basic), and the return value is false.</param>
		/// <returns>true if the QuickBooksOnlineConnectionStringBuilder contains an element that has the specified key; otherwise, false.</returns>
		public override bool TryGetValue(string key, out object value) {
			// Whitespace is removed and the key lowercased before matching, so " Cache  Tolerance"
			// becomes "cachetolerance". A null key makes Regex.Replace throw
			// ArgumentNullException.
			key = Regex.Replace(key, @"\s+", string.Empty).ToLowerInvariant();
			// Preset so that every false return leaves value null, as the TryGetValue contract
			// expects.
			value = null;
			// Documented keywords are checked first. The value comes from the property getter, so
			// it is a boxed bool or string and is never read from the base dictionary.
			if (_comparer.Compare(key, "autocache") == 0) {
				value = AutoCache;
				return true;
			}
			else if (_comparer.Compare(key, "cacheconnection") == 0) {
				value = CacheConnection;
				return true;
			}
			else if (_comparer.Compare(key, "cachelocation") == 0) {
				value = CacheLocation;
				return true;
			}
			else if (_comparer.Compare(key, "cachemetadata") == 0) {
				value = CacheMetadata;
				return true;
			}
			else if (_comparer.Compare(key, "cacheprovider") == 0) {
				value = CacheProvider;
				return true;
			}
			else if (_comparer.Compare(key, "cachequeryresult") == 0) {
				value = CacheQueryResult;
				return true;
			}
			else if (_comparer.Compare(key, "cachetolerance") == 0) {
				value = CacheTolerance;
				return true;
			}
			else if (_comparer.Compare(key, "callbackurl") == 0) {
				value = CallbackURL;
				return true;
			}
			else if (_comparer.Compare(key, "companyid") == 0) {
				value = CompanyId;
				return true;
			}
			else if (_comparer.Compare(key, "countrycode") == 0) {
				value = CountryCode;
				return true;
			}
			else if (_comparer.Compare(key, "firewallpassword") == 0) {
				value = FirewallPassword;
				return true;
			}
			else if (_comparer.Compare(key, "firewallport") == 0) {
				value = FirewallPort;
				return true;
			}
			else if (_comparer.Compare(key, "firewallserver") == 0) {
				value = FirewallServer;
				return true;
			}
			else if (_comparer.Compare(key, "firewalltype") == 0) {
				value = FirewallType;
				return true;
			}
			else if (_comparer.Compare(key, "firewalluser") == 0) {
				value = FirewallUser;
				return true;
			}
			else if (_comparer.Compare(key, "hidelinetotals") == 0) {
				value = HideLineTotals;
				return true;
			}
			else if (_comparer.Compare(key, "initiateoauth") == 0) {
				value = InitiateOAuth;
				return true;
			}
			else if (_comparer.Compare(key, "location") == 0) {
				value = Location;
				return true;
			}
			else if (_comparer.Compare(key, "logfile") == 0) {
				value = Logfile;
				return true;
			}
			else if (_comparer.Compare(key, "maxlogfilesize") == 0) {
				value = MaxLogFileSize;
				return true;
			}
			else if (_comparer.Compare(key, "oauthaccesstoken") == 0) {
				value = OAuthAccessToken;
				return true;
			}
			else if (_comparer.Compare(key, "oauthaccesstokensecret") == 0) {
				value = OAuthAccessTokenSecret;
				return true;
			}
			else if (_comparer.Compare(key, "oauthclientid") == 0) {
				value = OAuthClientId;
				return true;
			}
			else if (_comparer.Compare(key, "oauthclientsecret") == 0) {
				value = OAuthClientSecret;
				return true;
			}
			else if (_comparer.Compare(key, "oauthrefreshtoken") == 0) {
				value = OAuthRefreshToken;
				return true;
			}
			else if (_comparer.Compare(key, "oauthsettingslocation") == 0) {
				value = OAuthSettingsLocation;
				return true;
			}
			else if (_comparer.Compare(key, "oauthversion") == 0) {
				value = OAuthVersion;
				return true;
			}
			else if (_comparer.Compare(key, "offline") == 0) {
				value = Offline;
				return true;
			}
			else if (_comparer.Compare(key, "other") == 0) {
				value = Other;
				return true;
			}
			else if (_comparer.Compare(key, "pagesize") == 0) {
				value = Pagesize;
				return true;
			}
			else if (_comparer.Compare(key, "poolidletimeout") == 0) {
				value = PoolIdleTimeout;
				return true;
			}
			else if (_comparer.Compare(key, "poolmaxsize") == 0) {
				value = PoolMaxSize;
				return true;
			}
			else if (_comparer.Compare(key, "poolwaittime") == 0) {
				value = PoolWaitTime;
				return true;
			}
			else if (_comparer.Compare(key, "proxyauthscheme") == 0) {
				value = ProxyAuthScheme;
				return true;
			}
			else if (_comparer.Compare(key, "proxyautodetect") == 0) {
				value = ProxyAutoDetect;
				return true;
			}
			else if (_comparer.Compare(key, "proxyexceptions") == 0) {
				value = ProxyExceptions;
				return true;
			}
			else if (_comparer.Compare(key, "proxypassword") == 0) {
				value = ProxyPassword;
				return true;
			}
			else if (_comparer.Compare(key, "proxyport") == 0) {
				value = ProxyPort;
				return true;
			}
			else if (_comparer.Compare(key, "proxyserver") == 0) {
				value = ProxyServer;
				return true;
			}
			else if (_comparer.Compare(key, "proxyssltype") == 0) {
				value = ProxySSLType;
				return true;
			}
			else if (_comparer.Compare(key, "proxyuser") == 0) {
				value = ProxyUser;
				return true;
			}
			else if (_comparer.Compare(key, "pseudocolumns") == 0) {
				value = PseudoColumns;
				return true;
			}
			else if (_comparer.Compare(key, "readonly") == 0) {
				value = Readonly;
				return true;
			}
			else if (_comparer.Compare(key, "rtk") == 0) {
				value = RTK;
				return true;
			}
			else if (_comparer.Compare(key, "sslservercert") == 0) {
				value = SSLServerCert;
				return true;
			}
			else if (_comparer.Compare(key, "supportenhancedsql") == 0) {
				value = SupportEnhancedSQL;
				return true;
			}
			else if (_comparer.Compare(key, "tables") == 0) {
				value = Tables;
				return true;
			}
			else if (_comparer.Compare(key, "timeout") == 0) {
				value = Timeout;
				return true;
			}
			else if (_comparer.Compare(key, "useconnectionpooling") == 0) {
				value = UseConnectionPooling;
				return true;
			}
			else if (_comparer.Compare(key, "usesandbox") == 0) {
				value = UseSandbox;
				return true;
			}
			else if (_comparer.Compare(key, "verbosity") == 0) {
				value = Verbosity;
				return true;
			}
			else if (_comparer.Compare(key, "views") == 0) {
				value = Views;
				return true;
			}
			else if (ProviderUndocumentedPropertyList.Contains(key)) {
				value = UndocumentedProperties.ContainsKey(key) ? UndocumentedProperties[key] : null;
				return true;
			}
			else {
				// Returning false makes the indexer getter throw InvalidKeyword.
				return false;
			}
		}

		/// <summary>
		/// Visible inside the assembly, so other code can read or fill extra keyword values
		/// directly. Entries added this way bypass TrySetValue and its name check, yet the
		/// ConnectionString getter writes only names that appear in the extra list.
		/// </summary>
		internal System.Collections.Generic.Dictionary<string,string> UndocumentedProperties {
			get {
				// Created on first use, so a freshly cleared builder allocates no dictionary until
				// an extra keyword is read or written.
				if ((_undocumentedProperties == null)) {
					this._undocumentedProperties = new System.Collections.Generic.Dictionary<string,string>();
				}
				return this._undocumentedProperties;
			}
		}

		private System.Collections.Generic.List<string> ProviderUndocumentedPropertyList {
			get {
				// Filled once per instance from the static list; later reads return the same List
				// object.
				if ((_providerUndocumentedPropertyList == null)) {
					this._providerUndocumentedPropertyList = GetDefaultUndocumentedPropertyList();
				}
				return this._providerUndocumentedPropertyList;
			}
		}

		private static System.Collections.Generic.List<string> GetDefaultUndocumentedPropertyList() {
			// Names must stay compact and lowercase. TryGetValue and TrySetValue compare them with
			// List.Contains, which is case-sensitive, after normalizing the key, so a name added
			// here with a space or capital letter could never match.
			return new System.Collections.Generic.List<string>(new string[] {
		        "allowreadonlycolumnsinupdate",
		        "cachecommandtimeout",
		        "cachedriver",
		        "cacheoptions",
		        "cachetransactionsize",
		        "charset",
		        "checkpromptmode",
		        "clientculture",
		        "connectonopen",
		        "contentbidiformatstr",
		        "convertdatetimetogmt",
		        "culture",
		        "defaultcolumnsize",
		        "enableforeignkeydetection",
		        "enablemultipesyncs",
		        "encalgo",
		        "enciv",
		        "enckey",
		        "enckeylen",
		        "excludeembeddedschemas",
		        "executestoredprocforschema",
		        "ignoretypeerrors",
		        "ignoretypes",
		        "includedualtable",
		        "limitkeysize",
		        "maptoint",
		        "maptolongvarchar",
		        "maptowvarchar",
		        "maximumcolumnsize",
		        "maxprecision",
		        "metadatabidiformatstr",
		        "oauthtokenleasetime",
		        "oauthverifier",
		        "odadriverclass",
		        "odajndiname",
		        "odapassword",
		        "odapropertyconfigid",
		        "odaurl",
		        "odauser",
		        "password",
		        "preloaddatalocation",
		        "querycache",
		        "replaceinvaliddateswithnull",
		        "replaceinvalidtypeswithnull",
		        "replicateignoredeletederrors",
		        "replicateinterval",
		        "replicatestartdate",
		        "schemacacheduration",
		        "scope",
		        "setbigstringtryclob",
		        "sslcert",
		        "supportaccesslinkedmode",
		        "uppercaseidentifiers",
		        "url",
		        "usecacheinaccesslinkedmode",
		        "user",
		    });
		}

		private bool TrySetValue(string key, object value) {
			// Same normalization as TryGetValue, so setting "Proxy Port" and "proxyport" reaches
			// the same property. Documented keywords are tried before the extra list.
			key = Regex.Replace(key, @"\s+", string.Empty).ToLowerInvariant();
			if (_comparer.Compare(key, "autocache") == 0) {
				// Convert.ToBoolean accepts a bool, a number (nonzero is true) or the strings
				// "true" and "false" in any case. Null gives false, and other text throws
				// FormatException, leaving the field unchanged.
				AutoCache = Convert.ToBoolean(value);
			}
			else if (_comparer.Compare(key, "cacheconnection") == 0) {
				// Convert.ToString turns null into an empty string. Setting a string keyword to
				// null through the indexer therefore stores "" and keeps the keyword marked as
				// set, unlike assigning null to the property directly.
				CacheConnection = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "cachelocation") == 0) {
				CacheLocation = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "cachemetadata") == 0) {
				CacheMetadata = Convert.ToBoolean(value);
			}
			else if (_comparer.Compare(key, "cacheprovider") == 0) {
				CacheProvider = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "cachequeryresult") == 0) {
				CacheQueryResult = Convert.ToBoolean(value);
			}
			else if (_comparer.Compare(key, "cachetolerance") == 0) {
				CacheTolerance = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "callbackurl") == 0) {
				CallbackURL = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "companyid") == 0) {
				CompanyId = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "countrycode") == 0) {
				CountryCode = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "firewallpassword") == 0) {
				FirewallPassword = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "firewallport") == 0) {
				FirewallPort = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "firewallserver") == 0) {
				FirewallServer = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "firewalltype") == 0) {
				FirewallType = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "firewalluser") == 0) {
				FirewallUser = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "hidelinetotals") == 0) {
				HideLineTotals = Convert.ToBoolean(value);
			}
			else if (_comparer.Compare(key, "initiateoauth") == 0) {
				InitiateOAuth = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "location") == 0) {
				Location = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "logfile") == 0) {
				Logfile = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "maxlogfilesize") == 0) {
				MaxLogFileSize = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "oauthaccesstoken") == 0) {
				OAuthAccessToken = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "oauthaccesstokensecret") == 0) {
				OAuthAccessTokenSecret = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "oauthclientid") == 0) {
				OAuthClientId = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "oauthclientsecret") == 0) {
				OAuthClientSecret = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "oauthrefreshtoken") == 0) {
				OAuthRefreshToken = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "oauthsettingslocation") == 0) {
				OAuthSettingsLocation = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "oauthversion") == 0) {
				OAuthVersion = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "offline") == 0) {
				Offline = Convert.ToBoolean(value);
			}
			else if (_comparer.Compare(key, "other") == 0) {
				Other = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "pagesize") == 0) {
				Pagesize = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "poolidletimeout") == 0) {
				PoolIdleTimeout = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "poolmaxsize") == 0) {
				PoolMaxSize = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "poolwaittime") == 0) {
				PoolWaitTime = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "proxyauthscheme") == 0) {
				ProxyAuthScheme = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "proxyautodetect") == 0) {
				ProxyAutoDetect = Convert.ToBoolean(value);
			}
			else if (_comparer.Compare(key, "proxyexceptions") == 0) {
				ProxyExceptions = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "proxypassword") == 0) {
				ProxyPassword = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "proxyport") == 0) {
				ProxyPort = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "proxyserver") == 0) {
				ProxyServer = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "proxyssltype") == 0) {
				ProxySSLType = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "proxyuser") == 0) {
				ProxyUser = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "pseudocolumns") == 0) {
				PseudoColumns = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "readonly") == 0) {
				Readonly = Convert.ToBoolean(value);
			}
			else if (_comparer.Compare(key, "rtk") == 0) {
				RTK = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "sslservercert") == 0) {
				SSLServerCert = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "supportenhancedsql") == 0) {
				SupportEnhancedSQL = Convert.ToBoolean(value);
			}
			else if (_comparer.Compare(key, "tables") == 0) {
				Tables = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "timeout") == 0) {
				Timeout = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "useconnectionpooling") == 0) {
				UseConnectionPooling = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "usesandbox") == 0) {
				UseSandbox = Convert.ToBoolean(value);
			}
			else if (_comparer.Compare(key, "verbosity") == 0) {
				Verbosity = Convert.ToString(value);
			}
			else if (_comparer.Compare(key, "views") == 0) {
				Views = Convert.ToString(value);
			}
			else if (ProviderUndocumentedPropertyList.Contains(key)) {
				// An existing entry is overwritten in place and a new one is added otherwise, so
				// repeated assignments keep one entry per keyword.
				if (UndocumentedProperties.ContainsKey(key)) {
					UndocumentedProperties[key] = Convert.ToString(value);
				}
				else {
					UndocumentedProperties.Add(key, Convert.ToString(value));
				}
			}
			else {
				// Nothing has been changed at this point; the false result makes the indexer
				// setter throw InvalidKeyword.
				return false;
			}
			// Every matched documented branch reaches here after its property setter has updated
			// both the field and the base entry.
			return true;
		}

	}

}
