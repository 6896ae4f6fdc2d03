// What the report and procedure operations (ReportSchemaBuilder, StoredProcedureOperation, ConnectionTestOperation)
// and ParameterBuilder call, written from their calls: the script language's service, whose "_connection" row
// holds the connection's properties (Location among them); the request context's service lookup (nR), its
// message (xf), the run of an operation whose rows come back to the caller (xg) and the run of the connection
// test (ExecuteTest); the file a schema is written to (StringHelper.s); the map of a request's parameters
// (ParameterCollection) and the names ParameterBuilder gives the statement model and the value formatter.
using System;
using System.Collections.Generic;
using System.Data.CData.QuickBooksOnline;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using EvdeFen.Sql;

namespace OAuthClient
{
	// ---- the script language's service

	/// <summary>The rows a script reads by name from the connection it runs on (the script language's
	/// service, "language.service"): Oq(name) the row of the property handler whose marker is the name;
	/// "_connection" (ConnectionPropertyAccessor) holds each property of the connection by its name, and
	/// location the folder schema files are written to: Location, else the connection's default location
	/// (the folder of its metadata cache).</summary>
	class ConnectionService
	{
		private readonly BaseDataConnection connection;
		private readonly ConnectionPropertyHandler[] handlers;

		public ConnectionService(BaseDataConnection connection)
		{
			this.connection = connection;
			handlers = new ConnectionPropertyHandler[] { new ConnectionPropertyAccessor(connection) };
		}

		/// <summary>The connection the service reads.</summary>
		public BaseDataConnection Connection { get { return connection; } }

		/// <summary>The row of the handler whose marker is the name; null when none has it.</summary>
		public ResultRow Oq(string name)
		{
			foreach (ConnectionPropertyHandler handler in handlers)
			{
				if (!string.Equals(handler.GetConnectionMarker(), name, StringComparison.OrdinalIgnoreCase)) continue;
				ResultRow row = new ResultRow();
				foreach (string property in handler.ListPropertyNames())
				{
					string value = handler.ReadProperty(property);
					if (value != null) row.SetValue(property, value);
				}
				if (StringHelper.IsNullOrEmpty(row.GetValue("location")))
				{
					string folder = handler.ReadProperty("_defaultlocation");
					if (!StringHelper.IsNullOrEmpty(folder)) row.SetValue("location", folder.EndsWith(Path.DirectorySeparatorChar.ToString()) ? folder : folder + Path.DirectorySeparatorChar);
				}
				return row;
			}
			return null;
		}
	}

	// ---- the request context

	/// <summary>nR(name) an object of the context by name (the script language's service: the connection's,
	/// when none was given); xf(title, message) a message of the operation, written to the connection's log.</summary>
	partial interface IRequestContext
	{
		object nR(string name);
		void xf(string title, string message);
	}

	/// <summary>xg runs an operation on the inputs given and returns the rows it pushed, which do not become
	/// rows of this context (ReportSchemaBuilder reads the report's columns so); ExecuteTest runs a built-in
	/// script as the connection test: its rows are only read, and the context then outputs success.</summary>
	partial interface IRequestHandler
	{
		ResultRow[] xg(IOperation operation, ResultRow inputs);
		void ExecuteTest(BuiltInScript script, ResultRow inputs);
	}

	partial class RequestContext
	{
		public object nR(string name)
		{
			object value = nf(name);
			if (value == null && string.Equals(name, "language.service", StringComparison.OrdinalIgnoreCase) && nf("connection") is BaseDataConnection)
			{
				value = new ConnectionService((BaseDataConnection)nf("connection"));
				SetObject(name, value);
			}
			return value;
		}

		public void xf(string title, string message)
		{
			BaseDataConnection connection = nf("connection") as BaseDataConnection;
			if (connection != null) connection.LogMessage(title + ": " + message, 2);
		}

		public ResultRow[] xg(IOperation operation, ResultRow inputs)
		{
			RequestContext child = Child(inputs);
			try { operation.Execute(child); }
			finally { AdoptProperties(child); }
			return child.Pushed.ToArray();
		}

		public void ExecuteTest(BuiltInScript script, ResultRow inputs)
		{
			TestRows rows = new TestRows();
			script.Run(this, inputs, rows);
			// The inputs were written in the output row (ConnectionTestOperation): the test's own row replaces it.
			output = new ResultRow();
			SetOutput("success", "true");
			Push();
		}

		/// <summary>Takes the rows of a connection test: they are only counted.</summary>
		private class TestRows : IOperationContext
		{
			public int Count;
			public void Run(ResultRow row) { Count++; }
			public void AddResultRow(ResultRow row) { }
		}
	}

	/// <summary>The names ReportSchemaBuilder gives the operation's state: pProperties the request's own
	/// settings (Record), pResource the request context (Context).</summary>
	internal partial class OperationBase
	{
		protected internal ResultRow pProperties { get { return Record; } set { Record = value; } }
		protected internal IRequestContext pResource { get { return Context; } set { Context = value; } }
	}

	static partial class StringHelper
	{
		/// <summary>Sets the paths of the service's error messages and codes in a request's settings.</summary>
		public static void SetErrorPaths(ResultRow settings, string[] messagePaths, string[] codePaths) { SetFaultPaths(settings, messagePaths, codePaths); }

		/// <summary>Writes a schema file: the text to the file of the name given in the folder the context's
		/// connection keeps schemas in (the location of the "_connection" row), replacing it unless append.</summary>
		public static void s(IRequestContext context, string text, string fileName, bool append)
		{
			ConnectionService service = context.nR("language.service") as ConnectionService;
			ResultRow connectionInfo = service == null ? null : service.Oq("_connection");
			string folder = connectionInfo == null ? null : connectionInfo.GetValue("location");
			if (IsNullOrEmpty(folder)) throw SettingsLookup.CreateService("500", "Please set the Location connection string property. The Location is the folder where schema files are created and it must be specified to define new schemas.", new object[0]);
			folder = BaseDataConnection.ResolveLocation(folder).Replace('\\', Path.DirectorySeparatorChar);
			Directory.CreateDirectory(folder);
			string file = Path.Combine(folder, fileName);
			Encoding encoding = new UTF8Encoding(false);
			if (append) File.AppendAllText(file, text, encoding);
			else File.WriteAllText(file, text, encoding);
		}
	}

	// ---- ParameterBuilder

	/// <summary>The parameters of a request by name, in the order they were first set (a name of several
	/// values holds an ItemList2 of them): the map ConnectionProxy hands the table's script.</summary>
	class ParameterCollection : ProviderParameter
	{
		public void Set(string name, object value) { Put(name, value); }
	}

	/// <summary>A map by key (the same as CacheDictionary, under the name the statement builders use).</summary>
	internal class LookupTable<K, V> : CacheDictionary<K, V>
	{
	}

	/// <summary>Default: the default formatter (n).</summary>
	partial class ValueFormatter
	{
		public static ValueFormatter Default { get { return n; } }
	}

	/// <summary>Errors raised with a code and a message to format (CacheErrors.CreateException).</summary>
	static class ErrorFactory2
	{
		public static CacheException Create(string code, string format, object[] args) { return CacheErrors.CreateException(code, format, args); }
	}

	/// <summary>Substring(s, start, end) the text from start up to end.</summary>
	static class TextHelper
	{
		public static string Substring(string s, int start, int end) { return s.Substring(start, end - start); }
	}

	/// <summary>IsParameterExpression: the expression is a statement's parameter (@name or ?).</summary>
	static class ExpressionInspector
	{
		public static bool IsParameterExpression(SqlExpression expression)
		{
			return expression is SqlValueExpression && ((SqlValueExpression)expression).GetParameterName() != null;
		}
	}

	/// <summary>The text of a statement's value list being built.</summary>
	class SqlTextBuilder : SchemaXmlBuilder
	{
	}
}

namespace EvdeFen.Sql
{
	/// <summary>A column described by its name, type code and size (ParameterBuilder's default: a string).</summary>
	public partial class ColumnInfo
	{
		public ColumnInfo(string name, int dataType, int columnSize) : this(name, name)
		{
			DataTypeCode = dataType;
			DataTypeName = OAuthClient.ColumnInfoFactory.GetTypeName(dataType);
			DataType = OAuthClient.Definitions.ParseType(DataTypeName);
			ColumnSize = columnSize;
		}
	}

	/// <summary>The statements that change data; GetSelect the SELECT whose rows they take (INSERT ... SELECT),
	/// null for values given in the statement. The provider's SQL reads only, so its parser makes none.</summary>
	public class SqlInsertStatement : SqlStatement
	{
		public SqlQueryStatement Select { get; set; }
		public SqlQueryStatement GetSelect() { return Select; }
	}

	public class SqlUpdateStatement : SqlStatement
	{
		public SqlQueryStatement Select { get; set; }
		public SqlQueryStatement GetSelect() { return Select; }
	}

	public class SqlDeleteStatement : SqlStatement
	{
		public SqlQueryStatement Select { get; set; }
		public SqlQueryStatement GetSelect() { return Select; }
	}
}
