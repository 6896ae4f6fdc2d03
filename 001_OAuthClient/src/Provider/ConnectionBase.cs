// The base of QuickBooksOnlineConnection and the helpers the connection calls, written from the
// connection's own uses (engine, AssertClosed, ProcessGetSchema, SQLiteException, licensing...).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Data.CData.QuickBooksOnline;
using System.Drawing.Design;
using System.Globalization;
using System.Windows.Forms;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>DbConnection over a ProviderEngine session: opening and closing, logging, schema and the pool.</summary>
	public abstract class ProviderConnectionBase : DbConnection
	{
		public delegate void LogEventHandler(object sender, QuickBooksOnlineLogEventArgs e);

		internal ProviderEngine engine = new ProviderEngine();
		internal LogEventHandler onLog;
		internal static readonly IConnectionPool dbFactory = new EnginePool();

		internal virtual string GetDataSourceProductName() { return GetType().Name; }
		internal virtual string GetDataSourceProductVersion() { return ""; }

		internal void AssertClosed()
		{
			if (engine.IsConnected()) throw new InvalidOperationException("The connection is open; close it first.");
		}

		internal void RaiseLog(int level, string message)
		{
			LogEventHandler handler = onLog;
			if (handler != null) handler(this, new QuickBooksOnlineLogEventArgs(level, message));
		}

		public override void Open() { engine.Connect(); }

		public override void Close() { engine.Disconnect(); }

		protected override void Dispose(bool disposing)
		{
			if (disposing && engine.IsConnected()) Close();
			base.Dispose(disposing);
		}

		internal void TestConnectionCore()
		{
			bool wasOpen = State == ConnectionState.Open;
			if (!wasOpen) Open();
			try { engine.TestConnection(); }
			finally { if (!wasOpen) Close(); }
		}

		internal IDataConnection GetHandle() { return engine; }

		/// <summary>The values of the last statement's single result row, by column name.</summary>
		internal Hashtable GetResult() { return engine.LastResult; }

		/// <summary>"name=value" sets a connection property and returns the new value; "name" returns the value.</summary>
		internal string ConfigEntryPoint(UnmanagedParams parm)
		{
			if (parm.Value != null) engine.SetConnectionProperty(parm.Name, parm.Value);
			return engine.GetConnectionProperty(parm.Name) ?? "";
		}

		internal DataTable ProcessGetSchema(string collection, string[] restrictions)
		{
			string filter = restrictions != null && restrictions.Length > 2 ? restrictions[2] : null;
			DataTable table = new DataTable(collection);
			switch ((collection ?? "").ToLowerInvariant())
			{
				case "metadatacollections":
					table.Columns.Add("CollectionName");
					table.Columns.Add("NumberOfRestrictions", typeof(int));
					foreach (string name in new[] { "MetaDataCollections", "Tables", "Columns", "Procedures", "ProcedureParameters" })
						table.Rows.Add(name, name == "MetaDataCollections" ? 0 : 3);
					return table;
				case "tables":
					table.Columns.Add("TABLE_NAME"); table.Columns.Add("TABLE_TYPE"); table.Columns.Add("DESCRIPTION");
					foreach (TableInfo t in Definitions.Tables(engine.GetLocation()))
						if (filter == null || string.Equals(filter, t.Name, StringComparison.OrdinalIgnoreCase))
							table.Rows.Add(t.Name, t.IsReport ? "VIEW" : "TABLE", t.Description);
					return table;
				case "columns":
					table.Columns.Add("TABLE_NAME"); table.Columns.Add("COLUMN_NAME"); table.Columns.Add("DATA_TYPE"); table.Columns.Add("IS_KEY", typeof(bool));
					foreach (TableInfo t in Definitions.Tables(engine.GetLocation()))
						if (filter == null || string.Equals(filter, t.Name, StringComparison.OrdinalIgnoreCase))
							foreach (ColumnInfo c in t.Columns) table.Rows.Add(t.Name, c.GetColumnName(), c.DataType.Name, c.GetIsKey());
					return table;
				case "procedures":
					table.Columns.Add("PROCEDURE_NAME"); table.Columns.Add("DESCRIPTION");
					foreach (SpInfo p in Definitions.Procedures())
						if (filter == null || string.Equals(filter, p.Name, StringComparison.OrdinalIgnoreCase)) table.Rows.Add(p.Name, p.Description);
					return table;
				case "procedureparameters":
					table.Columns.Add("PROCEDURE_NAME"); table.Columns.Add("PARAMETER_NAME"); table.Columns.Add("DIRECTION");
					foreach (SpInfo p in Definitions.Procedures())
						if (filter == null || string.Equals(filter, p.Name, StringComparison.OrdinalIgnoreCase))
							foreach (SpParameterInfo a in p.Parameters) table.Rows.Add(p.Name, a.Name, a.IsOutput ? "OUTPUT" : "INPUT");
					return table;
			}
			throw new ArgumentException("The schema collection " + collection + " is not supported.");
		}
	}

	/// <summary>Connection sessions kept by connection string; ReleaseConn closes one, ClearAll all.</summary>
	class EnginePool : IConnectionPool
	{
		private readonly List<ProviderEngine> sessions = new List<ProviderEngine>();

		public IDataConnection Acquire(string connectionString)
		{
			lock (sessions)
			{
				ProviderEngine engine = new ProviderEngine();
				engine.SetConnectionProperty("ConnectionString", connectionString);
				sessions.Add(engine);
				return engine;
			}
		}

		internal void Track(ProviderEngine engine) { lock (sessions) { if (!sessions.Contains(engine)) sessions.Add(engine); } }

		internal void Untrack(ProviderEngine engine) { lock (sessions) sessions.Remove(engine); }

		public void ReleaseConn(IDataConnection conn)
		{
			ProviderEngine engine = conn as ProviderEngine;
			if (engine != null) engine.Disconnect();
		}

		public void ClearAll()
		{
			ProviderEngine[] all;
			lock (sessions) all = sessions.ToArray();
			foreach (ProviderEngine engine in all) engine.Disconnect();
		}
	}

	/// <summary>A "name=value" or "name" configuration request.</summary>
	class UnmanagedParams
	{
		public UnmanagedParams(string config)
		{
			int eq = (config ?? "").IndexOf('=');
			Name = eq < 0 ? (config ?? "").Trim() : config.Substring(0, eq).Trim();
			Value = eq < 0 ? null : config.Substring(eq + 1).Trim();
		}
		public string Name { get; private set; }
		public string Value { get; private set; }
	}

	static class SchemaCollections
	{
		public const string MetaDataCollections = "MetaDataCollections";
	}

	/// <summary>The culture of the provider's own formatting and parsing.</summary>
	static class CultureHandler
	{
		internal static CultureInfo Culture = CultureInfo.InvariantCulture;
		public static void SetCulture(string name) { Culture = CultureInfo.GetCultureInfo(name); }
	}

	/// <summary>The functions registered for use in statements.</summary>
	static class SQLiteFunction
	{
		internal static readonly Dictionary<string, IFunction> Functions = new Dictionary<string, IFunction>(StringComparer.OrdinalIgnoreCase);
		public static void RegisterFunctionObject(IFunction function) { lock (Functions) Functions[function.GetName()] = function; }
	}

	enum SQLiteResult { OK = 0, ERROR = 1, ABORT_ROLLBACK = 516, BUSY = 5 }

	/// <summary>Turns any failure into the provider's DbException.</summary>
	static class SQLiteException
	{
		public static QuickBooksOnlineException ConvertToADONetException(Exception e)
		{
			QuickBooksOnlineException known = e as QuickBooksOnlineException;
			return known ?? new QuickBooksOnlineException(e.Message, e, null);
		}

		public static QuickBooksOnlineException ConvertToADONetException(SQLiteResult result)
		{
			string message = result == SQLiteResult.BUSY ? "The connection is already open."
				: result == SQLiteResult.ABORT_ROLLBACK ? "The connection is not open; the transaction cannot end." : result.ToString();
			return new QuickBooksOnlineException(message, null, ((int)result).ToString(CultureInfo.InvariantCulture));
		}
	}

	// ---- Licensing. Keys come only from the vendor's licence files; none is made here, so every
	// check that needs one fails (the connection itself passes under Mono by its own rule).

	static class RSA
	{
		public static void Validate(int product, Type type, string key, ref int daysLeft)
		{
			throw new LicenseException(type, null, "No valid runtime licence key for " + type.FullName + ".");
		}

		public static string GetRuntimeKey(int product, Type type, ref int daysLeft)
		{
			throw new LicenseException(type, null, "No development licence is installed for " + type.FullName + ".");
		}
	}

	static class LibInfo
	{
		public static bool Is64BitProcess() { return Environment.Is64BitProcess; }
		public static void Validate(int product, Type type, string key, ref int daysLeft) { RSA.Validate(product, type, key, ref daysLeft); }
		public static string GetRuntimeKey(int product, Type type, ref int daysLeft) { return RSA.GetRuntimeKey(product, type, ref daysLeft); }
	}

	/// <summary>The licence check AuthorizeCommand makes before it runs (W, then NO), read as a check because it
	/// is a bare condition and a call on the context that can only stop the operation; the part has no other
	/// caller to say more. It follows the connection's own rule: no check under the Mono runtime, else the key
	/// given (null: none) is validated as QuickBooksOnlineConnection validates its runtime key.</summary>
	static partial class StringHelper
	{
		/// <summary>Whether licences are checked in this process.</summary>
		public static bool W() { return Type.GetType("Mono.Runtime") == null; }

		/// <summary>Validates the runtime licence key for an operation; fails without a valid one.</summary>
		public static void NO(IRequestContext context, string runtimeKey)
		{
			int daysLeft = -1;
			RSA.Validate(1, typeof(QuickBooksOnlineConnection), runtimeKey, ref daysLeft);
		}
	}

	/// <summary>A run-time licence context that remembers the keys saved into it.</summary>
	class NetLicenseContext : LicenseContext
	{
		private readonly Dictionary<Type, string> keys = new Dictionary<Type, string>();
		public override LicenseUsageMode UsageMode { get { return LicenseUsageMode.Runtime; } }
		public override string GetSavedLicenseKey(Type type, System.Reflection.Assembly resourceAssembly) { string k; return keys.TryGetValue(type, out k) ? k : null; }
		public override void SetSavedLicenseKey(Type type, string key) { keys[type] = key; }
	}

	class QuickBooksOnlineLicense64 : License
	{
		private readonly byte[] key;
		public QuickBooksOnlineLicense64(byte[] key) { this.key = key; }
		public override string LicenseKey { get { return key == null ? null : System.Text.Encoding.Default.GetString(key).TrimEnd('\0'); } }
		public override void Dispose() { }
	}

	/// <summary>Design-time editor that shows the component's About text.</summary>
	public abstract class LicensedTypeEditor : UITypeEditor
	{
		public override UITypeEditorEditStyle GetEditStyle(System.ComponentModel.ITypeDescriptorContext context) { return UITypeEditorEditStyle.Modal; }

		protected object EditValue64(int product, System.ComponentModel.ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			MessageBox.Show(Convert.ToString(value), "About");
			return value;
		}
	}
}
