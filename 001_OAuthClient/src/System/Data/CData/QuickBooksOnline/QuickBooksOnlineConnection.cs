/*
 * Implements an ADO.NET connection that keeps its settings in a connection-string builder and
 * hands opening, closing, transactions, schema queries and logging to an engine object. The
 * constructor picks one license path: skip checks under Mono, validate an explicit runtime key, or
 * run LicenseManager validation, which calls back into the license provider class near the end of
 * the file. CheckLicense validates once more from the key stored in the connection string, and
 * after that it does nothing. Open copies each known setting into the engine unless the engine
 * already holds a value, then opens and raises StateChange if the state moved. Transaction calls
 * reach the engine only when the SupportTransaction option is on, and most engine errors are
 * rethrown through SQLiteException.ConvertToADONetException.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Resources;
using System.Text;
using System.Transactions;
using EvdeFen.Sql;
using OAuthClient;
using System.Threading;
using System.Windows.Forms;

namespace System.Data.CData.QuickBooksOnline {
/// <summary>
/// This attribute makes LicenseManager.Validate on this type ask
/// QuickBooksOnlineConnectionExtraValues.GetLicense for a license.
/// </summary>
[LicenseProvider(typeof(QuickBooksOnlineConnectionExtraValues))]
[Designer("System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionDesigner, System.Data.CData.QuickBooksOnline.Designer, Version=17.0.0.40, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf")]
[ToolboxItem("System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionToolboxItem, System.Data.CData.QuickBooksOnline.Designer, Version=17.0.0.40, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf")]
public class QuickBooksOnlineConnection : ProviderConnectionBase, IDbConnection, IDisposable, ICloneable
  {
	/// <summary>
	/// Runtime license key. It comes from a constructor argument, the RuntimeLicense setter or
	/// getter, or connString.RTK in CheckLicense; null means no key yet.
	/// </summary>
	string rtk;

				/// <summary>
				/// Filled only by the design-time branch of the constructor; the runtime branch
				/// throws away the License that Validate returns.
				/// </summary>
				private License license;
				/// <summary>
				/// Key object for LicenseManager.LockContext and UnlockContext. It is static, so
				/// every instance unlocks with the same object it locked with, which UnlockContext
				/// requires.
				/// </summary>
				private static readonly object licenseManagerLock = new object();

  [ParenthesizePropertyName(true)]
  [Editor(typeof(AboutQuickBooksOnlineConnectionTypeEditor), typeof(UITypeEditor))]
  [Description("Information about the component. Click to visit the product web page.")]
  [DefaultValue("CData ADO.NET Provider for QuickBooks Online 2017 - www.provider.example")]
  public string About {
    // Returns a fixed product string with a build number, whatever was assigned.
    get {
      return "CData ADO.NET Provider for QuickBooks Online 2017" +
          " [Build 6556]";
    }

    // Empty setter, so designers and serializers can assign About without effect.
    set {}
  }

  internal override String GetDataSourceProductName() {
    return "CData ADO.NET Provider for QuickBooks Online 2017";
  }

  /// <summary>
  /// Same text as ServerVersion returns; the two need to stay in step.
  /// </summary>
  internal override String GetDataSourceProductVersion() {
    return "17.0.6556.0";
  }

  // Static constructor for setting the current culture.
  static QuickBooksOnlineConnection() {
    // Runs once before the first instance or static member is used, passing "en" to
    // CultureHandler.SetCulture.
    CultureHandler.SetCulture("en");
  }

  ///<summary>
  ///Initializes a new instance of the QuickBooksOnlineConnection class.
  ///</summary>
  public QuickBooksOnlineConnection() : this("") {
  }
  /// <summary>
  /// The field initializer runs in the two-argument constructor before its body, and every other
  /// constructor chains there, so the builder exists when ConnectionString is assigned.
  /// </summary>
  internal QuickBooksOnlineConnectionStringBuilder connString = new QuickBooksOnlineConnectionStringBuilder();

	~QuickBooksOnlineConnection(){
	}

  ///<summary>
  ///Constructor taking a QuickBooksOnlineConnectionStringBuilder.
  ///</summary>
  public QuickBooksOnlineConnection(QuickBooksOnlineConnectionStringBuilder settings) : this(settings.ConnectionString, null /* rtk */) {
  }

  ///<summary>
  ///Constructor taking a QuickBooksOnlineConnectionStringBuilder and a runtime license key.
  ///</summary>
  public QuickBooksOnlineConnection(QuickBooksOnlineConnectionStringBuilder settings, string rtk) : this(settings.ConnectionString, rtk) {
  }

  ///<summary>
  ///Initializes a new instance of the QuickBooksOnlineConnection class.
  ///</summary>
  public QuickBooksOnlineConnection(string connectionString) : this(connectionString, null /* rtk */) {
  }

  /// <summary>
  /// True once the license has been checked or the check was skipped; CheckLicense returns at once
  /// while it is true.
  /// </summary>
  bool rtk_pass = false;
  /// <summary>
  /// Stays -1 until a validation call fills it by reference; CheckLicense reads it to decide on the
  /// cache tolerance.
  /// </summary>
  int daysLeft = -1;

  /// <summary>
  /// The branches are tried in order and only the first match runs: Mono, explicit key, runtime
  /// usage mode, otherwise design time.
  /// </summary>
  public QuickBooksOnlineConnection(string connectionString, string rtk) {
    // Assigned before any licensing work, so CheckLicense can later take the RTK from the builder.
    ConnectionString = connectionString;
    // Type.GetType("Mono.Runtime") returns non-null only when running on Mono; that path marks the
    // license as passed without validating.
    if (Type.GetType("Mono.Runtime") != null) {
      rtk_pass = true;
    } else if (rtk != null) {
      this.rtk = rtk;
      // daysLeft is passed by reference so the validation call can report the remaining days.
      RSA.Validate(1, typeof(QuickBooksOnlineConnection), rtk, ref daysLeft);
      rtk_pass = true;
    } else if (LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime) {
      bool lockTaken = false;
      try {
        // Locking on typeof(LicenseManager) serialises the context swap across threads. The
        // lockTaken overload lets the outer finally release the lock only if it was acquired.
        Monitor.Enter(typeof(LicenseManager), ref lockTaken);
        // Saved so the finally block can restore the caller's context whatever Validate does.
        LicenseContext savedContext = LicenseManager.CurrentContext;
        try {
          // A NetLicenseContext is installed and then locked so no other code can replace it while
          // Validate runs.
          LicenseManager.CurrentContext = new NetLicenseContext();
          LicenseManager.LockContext(licenseManagerLock);
          // The result is discarded and any exception is dropped by the empty catch, so
          // construction goes on and the license field stays null.
          LicenseManager.Validate(typeof(QuickBooksOnlineConnection), this);
        } catch (Exception /*ex*/) {
        } finally {
          // Unlocking has to come before the context is restored, because LicenseManager refuses
          // to change CurrentContext while it is locked.
          LicenseManager.UnlockContext(licenseManagerLock);
          LicenseManager.CurrentContext = savedContext;
        }
      } finally {
        // Monitor.Exit runs only when Enter succeeded, so a failed Enter does not cause a second
        // exception here.
        if (lockTaken) {
          Monitor.Exit(typeof(LicenseManager));
        }
      }
    } else {
      // Otherwise, just validate.
      license = LicenseManager.Validate(typeof(QuickBooksOnlineConnection), this);
    }
  }

  /// <summary>
  /// Raised when the provider writes a log message.
  /// </summary>
  public event ProviderConnectionBase.LogEventHandler Log {
    // The handler joins onLog first, then this connection is registered as the engine's log
    // listener.
    add {
      onLog += value;
      engine.SetLogListener(this);
    }

    // Each removal clears the engine's listener before the handler is unsubscribed.
    remove {
      engine.SetLogListener(null);
      onLog -= value;
    }
  }

  /// <summary>
  /// Get Licensing information.
  /// </summary>
  [Browsable(false)]
  [Description("Runtime license key (derived automatically from the development license).")]
  [DefaultValue("")]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
  [Category("QuickBooksOnline")]
  public string RuntimeLicense {
    // A non-empty cached key is returned as is. Otherwise a key is requested from
    // RSA.GetRuntimeKey, any failure is ignored, and the result is cached.
    get {
      if (rtk != null && rtk.Length > 0) {
        return rtk;
      }

      try {
        int keyDaysLeft = 0;
        rtk = RSA.GetRuntimeKey(1, typeof(QuickBooksOnlineConnection), ref keyDaysLeft);
      } catch (Exception /*ex*/) {
      }

      // Callers get "" rather than null when no key could be obtained.
      return rtk == null ? "" : rtk;
    }

    // Null or empty values leave the key unchanged. For "-", the first test stores "-" and the
    // second then resets the key to null.
    set {
      if (value != null && value.Length > 0) {
        rtk = value;
      }

      if (value == "-") {
        rtk = null;
      }
    }
  }

  /// <summary>
  /// The QuickBooksOnline Connection String used to connect to an endpoint.
  /// </summary>
  public override string ConnectionString {
    get {
      return connString.ConnectionString;
    }

    // AssertClosed runs before the builder is touched, so if it throws the stored connection
    // string keeps its old value.
    set {
      AssertClosed();

      connString.ConnectionString = value;
    }
  }
  /// <summary>
  /// Get the current time out when trying to connect to a data store.
  /// </summary>
  public override int ConnectionTimeout {
    // Read from the engine, not from the Timeout setting held in connString.
    get {
      return engine.GetClientConnectionTimeout();
    }
  }
  /// <summary>
  /// Returns the Database that is currently in use by the connection object.
  /// </summary>
  public override string Database {
    // Always empty; ChangeDatabase does nothing either.
    get {
      return "";
    }
  }
  /// <summary>
  /// Returns the Data Source that is currently in use by the connection object.
  /// </summary>
  public override string DataSource {
    get {
      return "CData ADO.NET Provider for QuickBooks Online 2017";
    }
  }

  /// <summary>
  /// The DbProviderFactory for ADO.NET.
  /// </summary>
  protected override DbProviderFactory DbProviderFactory {
    get {
      return ProviderFactory;
    }
  }

  /// <summary>
  /// The ProviderFactory for ADO.NET.
  /// </summary>
  public QuickBooksOnlineProviderFactory ProviderFactory {
    get {
      return QuickBooksOnlineProviderFactory.Instance;
    }
  }
  /// <summary>
  /// Returns the Version of the Provider.
  /// </summary>
  public override string ServerVersion {
    get {
      return "17.0.6556.0";
    }
  }
  /// <summary>
  /// Returns the current state of the connection.
  /// </summary>
  public override ConnectionState State {
    get {
      // Only Open or Closed is ever reported, based on whether the engine says it is connected.
      return engine.IsConnected() ? ConnectionState.Open : ConnectionState.Closed;
    }
  }

	/// <SUMMARY>
	/// Begins a new transaction.
	/// </SUMMARY>
	/// <PARAM name="isolationLevel">The isolation level.</PARAM>
	/// <RETURNS>The QuickBooksOnlineTransaction</RETURNS>
	protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) {
		// The DbConnection path leads to the typed BeginTransaction below, so both entry points
		// behave alike.
		return BeginTransaction( isolationLevel );
	}

  /// <summary>
  /// Registers a custom SQL function.
  /// </summary>
  public static void RegisterFunction(IFunction function) {
    // Static, so a function can be registered without any connection instance.
    SQLiteFunction.RegisterFunctionObject(function);
  }

	/// <SUMMARY>
	/// Begins a new transaction.
	/// </SUMMARY>
	/// <PARAM name="isolationLevel">The isolation level.</PARAM>
	/// <RETURNS>The QuickBooksOnlineTransaction</RETURNS>
	public new QuickBooksOnlineTransaction BeginTransaction(IsolationLevel isolationLevel) {
		// With SupportTransaction off (the default when unset), a transaction object with no
		// isolation level is returned and the engine is not touched.
		if ( !OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportTransaction, false) ) {
			return new QuickBooksOnlineTransaction(this);
		}
		try {
			// A closed connection is opened first, so beginning a transaction can open it as a
			// side effect.
			if (State != ConnectionState.Open) Open();
			engine.TransBegin( (int)isolationLevel );
			engine.TransSetAutoCommit( );
		} catch(Exception e) {
			// Errors from Open or the engine reach the caller converted into ADO.NET exceptions.
			throw SQLiteException.ConvertToADONetException(e);
		}
		return new QuickBooksOnlineTransaction(this, isolationLevel);
	}

  /// <summary>
  /// Required for supporting transactions
  /// </summary>
  public override void EnlistTransaction(Transaction transaction) {
  }

  /// <summary>
  /// Not supported; does nothing.
  /// </summary>
  public override void ChangeDatabase(String databaseName) {
  }

  /// <summary>
  /// Closes down the connection to the data store.
  /// </summary>
  public override void Close() {
    // State is captured before base.Close and compared afterwards, so closing an already closed
    // connection raises no StateChange.
    try {
      System.Data.ConnectionState connectionState = State;
      base.Close();
      if (connectionState != State)
        OnStateChange(new StateChangeEventArgs(connectionState, State));
    } catch(Exception e) {
      throw SQLiteException.ConvertToADONetException(e);
    }
  }

  /// <summary>
  /// Creates a DbCommand object and sets its associated DbConnection object to this object.
  /// </summary>
  /// <returns>A QuickBooksOnlineCommand object that is associated with this QuickBooksOnlineConnection Object.</returns> 
  protected override DbCommand CreateDbCommand() {
    // Commands start with empty text and are bound to this connection; CreateCommand returns the
    // same kind of object typed.
    return new QuickBooksOnlineCommand("", this);
  }

  /// <summary>
  /// Creates a QuickBooksOnlineCommand object and sets its associated QuickBooksOnlineConnection object to this object.
  /// </summary>
  /// <returns>A QuickBooksOnlineCommand object that is associated with this QuickBooksOnlineConnection Object.</returns> 
  public new QuickBooksOnlineCommand CreateCommand() {
    return new QuickBooksOnlineCommand("", this);
  }

  /// <summary>
  /// Opens a connection to a data store using the properties set in the ConnectionString property for the QuickBooksOnlineConnection object.
  /// </summary>
  public override void Open() {
    // Opening an already connected instance throws a converted BUSY result rather than
    // reconnecting.
    if (engine.IsConnected()){
		throw SQLiteException.ConvertToADONetException(SQLiteResult.BUSY);
    }
    try {
	        // Each setting is copied only when the engine has no value for it yet (null), so
	        // values already in the engine win over the connection string.
	        if (engine.GetConnectionProperty("AutoCache") == null)
        engine.SetConnectionProperty("AutoCache", connString.AutoCache.ToString());
      if (engine.GetConnectionProperty("CacheConnection") == null)
        engine.SetConnectionProperty("CacheConnection", connString.CacheConnection.ToString());
      if (engine.GetConnectionProperty("CacheLocation") == null)
        engine.SetConnectionProperty("CacheLocation", connString.CacheLocation.ToString());
      if (engine.GetConnectionProperty("CacheMetadata") == null)
        engine.SetConnectionProperty("CacheMetadata", connString.CacheMetadata.ToString());
      if (engine.GetConnectionProperty("CacheProvider") == null)
        engine.SetConnectionProperty("CacheProvider", connString.CacheProvider.ToString());
      if (engine.GetConnectionProperty("CacheQueryResult") == null)
        engine.SetConnectionProperty("CacheQueryResult", connString.CacheQueryResult.ToString());
      if (engine.GetConnectionProperty("CacheTolerance") == null)
        engine.SetConnectionProperty("CacheTolerance", connString.CacheTolerance.ToString());
      if (engine.GetConnectionProperty("CallbackURL") == null)
        engine.SetConnectionProperty("CallbackURL", connString.CallbackURL.ToString());
      if (engine.GetConnectionProperty("CompanyId") == null)
        engine.SetConnectionProperty("CompanyId", connString.CompanyId.ToString());
      if (engine.GetConnectionProperty("CountryCode") == null)
        engine.SetConnectionProperty("CountryCode", connString.CountryCode.ToString());
      if (engine.GetConnectionProperty("FirewallPassword") == null)
        engine.SetConnectionProperty("FirewallPassword", connString.FirewallPassword.ToString());
      if (engine.GetConnectionProperty("FirewallPort") == null)
        engine.SetConnectionProperty("FirewallPort", connString.FirewallPort.ToString());
      if (engine.GetConnectionProperty("FirewallServer") == null)
        engine.SetConnectionProperty("FirewallServer", connString.FirewallServer.ToString());
      if (engine.GetConnectionProperty("FirewallType") == null)
        engine.SetConnectionProperty("FirewallType", connString.FirewallType.ToString());
      if (engine.GetConnectionProperty("FirewallUser") == null)
        engine.SetConnectionProperty("FirewallUser", connString.FirewallUser.ToString());
      if (engine.GetConnectionProperty("HideLineTotals") == null)
        engine.SetConnectionProperty("HideLineTotals", connString.HideLineTotals.ToString());
      if (engine.GetConnectionProperty("InitiateOAuth") == null)
        engine.SetConnectionProperty("InitiateOAuth", connString.InitiateOAuth.ToString());
      if (engine.GetConnectionProperty("Location") == null)
        engine.SetConnectionProperty("Location", connString.Location.ToString());
      if (engine.GetConnectionProperty("Logfile") == null)
        engine.SetConnectionProperty("Logfile", connString.Logfile.ToString());
      if (engine.GetConnectionProperty("MaxLogFileSize") == null)
        engine.SetConnectionProperty("MaxLogFileSize", connString.MaxLogFileSize.ToString());
      if (engine.GetConnectionProperty("OAuthAccessToken") == null)
        engine.SetConnectionProperty("OAuthAccessToken", connString.OAuthAccessToken.ToString());
      if (engine.GetConnectionProperty("OAuthAccessTokenSecret") == null)
        engine.SetConnectionProperty("OAuthAccessTokenSecret", connString.OAuthAccessTokenSecret.ToString());
      if (engine.GetConnectionProperty("OAuthClientId") == null)
        engine.SetConnectionProperty("OAuthClientId", connString.OAuthClientId.ToString());
      if (engine.GetConnectionProperty("OAuthClientSecret") == null)
        engine.SetConnectionProperty("OAuthClientSecret", connString.OAuthClientSecret.ToString());
      if (engine.GetConnectionProperty("OAuthRefreshToken") == null)
        engine.SetConnectionProperty("OAuthRefreshToken", connString.OAuthRefreshToken.ToString());
      if (engine.GetConnectionProperty("OAuthSettingsLocation") == null)
        engine.SetConnectionProperty("OAuthSettingsLocation", connString.OAuthSettingsLocation.ToString());
      if (engine.GetConnectionProperty("OAuthVersion") == null)
        engine.SetConnectionProperty("OAuthVersion", connString.OAuthVersion.ToString());
      if (engine.GetConnectionProperty("Offline") == null)
        engine.SetConnectionProperty("Offline", connString.Offline.ToString());
      if (engine.GetConnectionProperty("Other") == null)
        engine.SetConnectionProperty("Other", connString.Other.ToString());
      if (engine.GetConnectionProperty("Pagesize") == null)
        engine.SetConnectionProperty("Pagesize", connString.Pagesize.ToString());
      if (engine.GetConnectionProperty("PoolIdleTimeout") == null)
        engine.SetConnectionProperty("PoolIdleTimeout", connString.PoolIdleTimeout.ToString());
      if (engine.GetConnectionProperty("PoolMaxSize") == null)
        engine.SetConnectionProperty("PoolMaxSize", connString.PoolMaxSize.ToString());
      if (engine.GetConnectionProperty("PoolWaitTime") == null)
        engine.SetConnectionProperty("PoolWaitTime", connString.PoolWaitTime.ToString());
      if (engine.GetConnectionProperty("ProxyAuthScheme") == null)
        engine.SetConnectionProperty("ProxyAuthScheme", connString.ProxyAuthScheme.ToString());
      if (engine.GetConnectionProperty("ProxyAutoDetect") == null)
        engine.SetConnectionProperty("ProxyAutoDetect", connString.ProxyAutoDetect.ToString());
      if (engine.GetConnectionProperty("ProxyExceptions") == null)
        engine.SetConnectionProperty("ProxyExceptions", connString.ProxyExceptions.ToString());
      if (engine.GetConnectionProperty("ProxyPassword") == null)
        engine.SetConnectionProperty("ProxyPassword", connString.ProxyPassword.ToString());
      if (engine.GetConnectionProperty("ProxyPort") == null)
        engine.SetConnectionProperty("ProxyPort", connString.ProxyPort.ToString());
      if (engine.GetConnectionProperty("ProxyServer") == null)
        engine.SetConnectionProperty("ProxyServer", connString.ProxyServer.ToString());
      if (engine.GetConnectionProperty("ProxySSLType") == null)
        engine.SetConnectionProperty("ProxySSLType", connString.ProxySSLType.ToString());
      if (engine.GetConnectionProperty("ProxyUser") == null)
        engine.SetConnectionProperty("ProxyUser", connString.ProxyUser.ToString());
      if (engine.GetConnectionProperty("PseudoColumns") == null)
        engine.SetConnectionProperty("PseudoColumns", connString.PseudoColumns.ToString());
      if (engine.GetConnectionProperty("Readonly") == null)
        engine.SetConnectionProperty("Readonly", connString.Readonly.ToString());
      if (engine.GetConnectionProperty("RTK") == null)
        engine.SetConnectionProperty("RTK", connString.RTK.ToString());
      if (engine.GetConnectionProperty("SSLServerCert") == null)
        engine.SetConnectionProperty("SSLServerCert", connString.SSLServerCert.ToString());
      if (engine.GetConnectionProperty("SupportEnhancedSQL") == null)
        engine.SetConnectionProperty("SupportEnhancedSQL", connString.SupportEnhancedSQL.ToString());
      if (engine.GetConnectionProperty("Tables") == null)
        engine.SetConnectionProperty("Tables", connString.Tables.ToString());
      if (engine.GetConnectionProperty("Timeout") == null)
        engine.SetConnectionProperty("Timeout", connString.Timeout.ToString());
      if (engine.GetConnectionProperty("UseConnectionPooling") == null)
        engine.SetConnectionProperty("UseConnectionPooling", connString.UseConnectionPooling.ToString());
      if (engine.GetConnectionProperty("UseSandbox") == null)
        engine.SetConnectionProperty("UseSandbox", connString.UseSandbox.ToString());
      if (engine.GetConnectionProperty("Verbosity") == null)
        engine.SetConnectionProperty("Verbosity", connString.Verbosity.ToString());
      if (engine.GetConnectionProperty("Views") == null)
        engine.SetConnectionProperty("Views", connString.Views.ToString());
      // Undocumented properties are applied after the known ones with no null check, so they
      // overwrite whatever the engine held for the same name.
      foreach(KeyValuePair<string, string> prop in connString.UndocumentedProperties)
        engine.SetConnectionProperty(prop.Key, prop.Value);
      // As in Close, StateChange fires only if base.Open actually changed State.
      System.Data.ConnectionState connectionState = State;
      base.Open();
      if (connectionState != State)
        OnStateChange(new StateChangeEventArgs(connectionState, State));
    } catch (ArgumentException){
      throw;
    } catch (DbException) {
      throw;
    } catch(Exception e) {
      throw SQLiteException.ConvertToADONetException(e);
    }
  }

  /// <summary>
  /// Runs the license check once per instance; the connection-string RTK is used only when no key
  /// was supplied earlier.
  /// </summary>
  internal void CheckLicense() {
    if (!rtk_pass) {
      if (!string.IsNullOrEmpty(connString.RTK) && string.IsNullOrEmpty(rtk)) {
        rtk = connString.RTK;
      }

      // 64-bit processes validate through LibInfo and 32-bit ones through RSA.
      if (LibInfo.Is64BitProcess()) {
        LibInfo.Validate(1, typeof(QuickBooksOnlineConnection), rtk, ref daysLeft);
        // For example, daysLeft 10 sets cacheTolerance to 50, while 0, -1 or 31 leave it alone.
        if (daysLeft > 0 && daysLeft <= 30) {
          engine.cacheTolerance = 50;
        }
      } else {
        RSA.Validate(1, typeof(QuickBooksOnlineConnection), rtk, ref daysLeft);
      }

      // Set only after validation returns, so if a validation call throws, the flag stays false
      // and the next call tries again.
      rtk_pass = true;
    }
  }

  public Hashtable GetLastResult() {
    // Returns whatever GetResult returns, unchanged.
    return GetResult();
  }

  /// <summary>
  /// Tests the connection to the data store.
  /// </summary>
  public void TestConnection() {
    TestConnectionCore();
  }

  /// <summary>
  /// Sets a connection property by name.
  /// </summary>
  public void SetConnectionProperty(string name, object value) {
    // Goes through engine.SetPropertyValue, a different engine method from the
    // SetConnectionProperty calls used in Open.
    engine.SetPropertyValue(name, value);
  }

  /// <summary>
  /// Returns the schema collection specified by the collection name.
  /// </summary>
  public override DataTable GetSchema() {
    // With no argument, the MetaDataCollections collection is returned.
    return GetSchema(SchemaCollections.MetaDataCollections);
  }

  /// <summary>
  /// Returns the schema collection specified by the collection name.
  /// </summary>
  /// <param name="collection">The collection name.</param>
  public override DataTable GetSchema(String collection) {
    // Null restrictions means the collection is not filtered.
    return GetSchema(collection, null);
  }

  /// <summary>
  /// Returns the schema collection specified by the collection name filtered by the restrictions.
  /// </summary>
  /// <param name="collection">The collection name.</param>
  /// <param name="restrictions">The restriction values to filter the results.  A description of the restrictions is contained in the Restrictions collection.</param>
  public override DataTable GetSchema(String collection, String[] restrictions) {
    // DbException propagates unchanged; other exceptions from ProcessGetSchema are converted.
    try {
      return ProcessGetSchema(collection, restrictions);
    } catch (DbException) {
      throw;
    } catch (Exception e) {
      throw SQLiteException.ConvertToADONetException(e);
    }
  }

  /// <summary>
  /// Commits the current transaction.
  /// </summary>
  public virtual void CommitTransaction() {
    // Returns without error when transactions are not supported, matching the no-op transaction
    // object BeginTransaction returns then.
    if ( !OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportTransaction, false) ) {
      return;
    }
    try {
      // This throw is inside the try, so the converted exception also passes through the catch
      // below.
      if (State != ConnectionState.Open)
        throw SQLiteException.ConvertToADONetException(SQLiteResult.ABORT_ROLLBACK);

      engine.TransCommit();
    } catch(Exception e) {
      throw SQLiteException.ConvertToADONetException(e);
    }
    
  }

  /// <summary>
  /// Rolls back the current transaction.
  /// </summary>
  public virtual void RollbackTransaction() {
    // Same checks as CommitTransaction, but rolls back through the engine.
    if ( !OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportTransaction, false) ) {
      return;
    }
    try {
      if (State != ConnectionState.Open)
        throw SQLiteException.ConvertToADONetException(SQLiteResult.ABORT_ROLLBACK);

      engine.TransRollback();
    } catch(Exception e) {
      throw SQLiteException.ConvertToADONetException(e);
    }
  }

  public string Config(string config)
  {
    // The config string is wrapped in UnmanagedParams and handed to ConfigEntryPoint, whose string
    // result is returned.
    UnmanagedParams parm = new UnmanagedParams(config);
    return ConfigEntryPoint(parm);
  }

  public static void ClearPool(QuickBooksOnlineConnection connection){
  // A null connection is ignored; otherwise its handle is released through dbFactory.
  if (connection != null){
    dbFactory.ReleaseConn(connection.GetHandle());
  }
}

public static void ClearAllPools() {
	// Passes the request to dbFactory.ClearAll.
	dbFactory.ClearAll();
}

#region ICloneable
/// <summary>
/// Clone connection object ==> Required by EF
/// </summary>
public object Clone()
{
	// Runs the full constructor again, license checks included, with this instance's connection
	// string and key. No other field, such as rtk_pass or daysLeft, is carried over.
	return new QuickBooksOnlineConnection(ConnectionString, rtk);
}

#endregion
}

/// <summary>
/// The license provider named by the LicenseProvider attribute on the connection class.
/// LicenseManager.Validate calls it with the connection being built as the instance.
/// </summary>
sealed class QuickBooksOnlineConnectionExtraValues : global::System.ComponentModel.LicenseProvider {
  /// <summary>
  /// Tries three things in order: a saved runtime key, then fetching and saving a key, then a
  /// fallback license. Only a null context yields null.
  /// </summary>
  public override System.ComponentModel.License GetLicense(System.ComponentModel.LicenseContext context, System.Type type, object instance, bool allowExceptions) {
    System.ComponentModel.License license = null;
    int daysLeft = 0;
    if (null != context) {
      if (context.UsageMode == LicenseUsageMode.Runtime) {
        // At runtime, a key saved earlier in the context is looked up for this type.
        string savedLicenseKey = context.GetSavedLicenseKey(type, null);
        if (null != savedLicenseKey) {
          // The key bytes get a trailing NUL before building the license. The key is also copied
          // into the connection's RuntimeLicense, which assumes the instance is a
          // QuickBooksOnlineConnection.
          license = new QuickBooksOnlineLicense64(System.Text.Encoding.Default.GetBytes(savedLicenseKey + "\0"));
          ((QuickBooksOnlineConnection)instance).RuntimeLicense = savedLicenseKey;
        }

        if (null != license) {
          return license;
        }
      }

      // With no saved key, or at design time, a key is requested by process bitness, and any
      // failure leaves key null.
      if (null == license) {
        string key = null;
        // Attempt to get license file for a licensed .NET assembly.
        try {
          if (LibInfo.Is64BitProcess()) {
            key = LibInfo.GetRuntimeKey(1, type, ref daysLeft);
          }
          else {
            key = RSA.GetRuntimeKey(1, type, ref daysLeft);
          }
        } catch (Exception /*ex*/) {
        }

        if (null != key) {
          // Saving the key in the context lets later runtime lookups through GetSavedLicenseKey
          // find it.
          context.SetSavedLicenseKey(type, key);
        }
      }
      // A license built from null is returned whether or not a key was found, so Validate gets a
      // license object rather than null.
      return new QuickBooksOnlineLicense64(null);
    }
    // A null return makes LicenseManager.Validate treat the type as unlicensed.
    return null;
  }
}

/// <summary>
/// Design-time editor for the About property of QuickBooksOnlineConnection.
/// </summary>
[global::System.Runtime.InteropServices.ComVisible(false)]
public class AboutQuickBooksOnlineConnectionTypeEditor : LicensedTypeEditor
{
	/// <summary>
	/// Edits the value of the About property.
	/// </summary>
	public override object EditValue(System.ComponentModel.ITypeDescriptorContext context, IServiceProvider provider, object value)
	{
		// Hands the edit to the base EditValue64 with 0 as its first argument, returning its
		// result.
		return EditValue64(0, context, provider, value);
	}
}

}
