// The runtime the part's operations (OperationBase, ObjectSearchOperation, OAuthTokenOperation,
// RunReportOperation) run in, missing from the part and written from their calls: the request context's
// object inputs and output row under both of its naming layers, the request handler that runs an operation
// or a built-in script for them (IRequestHandler, implemented by the request context), the callback an
// operation receives a script's rows through (IOperationContext), the registry of built-in scripts (that of
// operations, OperationResolver, is OnlineUpdateOperation.cs's), and the positional form of a row (IRowSource,
// DataRowBuffer).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using EvdeFen.Sql;

namespace OAuthClient
{
	// ---- the request context

	/// <summary>The members of the request context that the operations call, under both naming layers:
	/// nf(name) or GetObject/GetItem(name) an object input (the connection, the parsed query); nf() or GetInput()
	/// the settings (the inputs); ng() or CreateContext() a fresh row for a request's own settings; nq() or
	/// GetOutput() the row being output (Push pushes it).</summary>
	partial interface IRequestContext
	{
		object nf(string name);
		object GetObject(string name);
		object GetItem(string name);
		ResultRow GetInput();
		ResultRow CreateContext();
		ResultRow nq();
		ResultRow GetOutput();
	}

	/// <summary>Runs an operation or a built-in script for an operation, in a context of its own whose settings
	/// are the inputs given: Execute runs an operation, whose pushed rows become rows of this context;
	/// ExecuteScript runs a script whose rows go to the operation context given (the first page of a
	/// search; output is the context's output row at the start, which the operation context writes each row
	/// into), ExecuteNextPage the same script for a further page.</summary>
	partial interface IRequestHandler
	{
		void Execute(IOperation operation, ResultRow inputs);
		void ExecuteScript(BuiltInScript script, ResultRow inputs, IOperationContext operationContext, ResultRow output);
		void ExecuteNextPage(BuiltInScript script, ResultRow inputs, IOperationContext operationContext);
	}

	/// <summary>An operation that receives a script's rows: Run takes each row the script outputs, AddResultRow
	/// a row the script gives back to the operation itself (a search's next page).</summary>
	interface IOperationContext
	{
		void Run(ResultRow row);
		void AddResultRow(ResultRow row);
	}

	/// <summary>The object inputs of a request and the handler side of the context: an operation or script is
	/// run in a child context on its inputs, with this context's object inputs; the child's pushed rows and
	/// properties (the service's fault code) come back to this context.</summary>
	partial class RequestContext : IRequestHandler
	{
		private readonly Dictionary<string, object> objects = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

		/// <summary>Sets an object input (connection, query).</summary>
		public void SetObject(string name, object value) { objects[name] = value; }
		public object nf(string name) { object v; return objects.TryGetValue(name, out v) ? v : null; }
		public object GetObject(string name) { return nf(name); }
		public object GetItem(string name) { return nf(name); }
		public ResultRow GetInput() { return nf(); }
		public ResultRow CreateContext() { return ng(); }
		public ResultRow nq() { return output; }
		public ResultRow GetOutput() { return output; }

		/// <summary>A context on the inputs given, with this context's object inputs.</summary>
		internal RequestContext Child(ResultRow inputs)
		{
			RequestContext child = new RequestContext(inputs);
			foreach (KeyValuePair<string, object> o in objects) child.objects[o.Key] = o.Value;
			return child;
		}

		/// <summary>Takes the properties a child context set (a fault code among them).</summary>
		internal void AdoptProperties(RequestContext child)
		{
			KeyIterator keys = child.GetProperties().GetKeys();
			while (keys.HasNext())
			{
				object key = keys.Next();
				properties.Put(key, child.GetProperties().Get(key));
			}
		}

		public void Execute(IOperation operation, ResultRow inputs)
		{
			RequestContext child = Child(inputs);
			try { operation.Execute(child); }
			finally
			{
				AdoptProperties(child);
				Pushed.AddRange(child.Pushed);
			}
		}

		public void ExecuteScript(BuiltInScript script, ResultRow inputs, IOperationContext operationContext, ResultRow output)
		{
			script.Run(this, inputs, operationContext);
		}

		public void ExecuteNextPage(BuiltInScript script, ResultRow inputs, IOperationContext operationContext)
		{
			script.Run(this, inputs, operationContext);
		}
	}

	// ---- operations and scripts by name

	/// <summary>The built-in scripts by name (OperationBase.Scripts).</summary>
	class ScriptRegistry
	{
		public BuiltInScript GetScript(string name)
		{
			if (name.Equals("qbippGetObject")) return new BuiltInScript(name);
			throw new OperationNotFoundException("Unable to resolve a script for " + name + ".");
		}
	}

	/// <summary>A built-in script: it runs the operation of its name on its inputs (qbippGetObject:
	/// QueryEntityCommand, the entities at /IntuitResponse/QueryResponse/[entityname]) and hands each row the
	/// operation pushes to the operation context as a row of the query's table: its values in the order of the
	/// table's columns, each read from the output its column's path names (flattened as QueryResponseParser names
	/// them: "A/B" is A_B, "A/@b" is A_b), with the column names (lower case) by position; the entity's own outputs
	/// stay on the row. A full page (chunksize rows) that does not reach the end position (limit, 0 for none)
	/// gives the operation a row whose nextpageoverride is the next page's start position.</summary>
	class BuiltInScript
	{
		public readonly string Name;

		public BuiltInScript(string name) { Name = name; }

		/// <summary>The columns of the table the context's query names (none without a query).</summary>
		public static ColumnInfo[] QueryColumns(RequestContext handler)
		{
			SqlParser parser = handler.nf("query") as SqlParser;
			return parser == null || parser.GetStatement() == null ? new ColumnInfo[0] : OperationBase.GetColumnInfo(handler, parser.GetStatement().GetTableName());
		}

		/// <summary>A row an operation pushed as a row of the table: the operation's outputs, and the columns'
		/// values in order, each read from the output its column's path names.</summary>
		public static ResultRow TableRow(ResultRow pushed, ColumnInfo[] columns)
		{
			ResultRow row = new ResultRow();
			StringHelper.Dv(pushed, row, true);
			ArrayList values = new ArrayList();
			Hashtable indexes = new Hashtable();
			for (int i = 0; i < columns.Length; i++)
			{
				string output = (columns[i].GetExtraInfo("path") ?? columns[i].GetColumnName()).Replace("/@", "_").Replace('/', '_');
				indexes[columns[i].GetColumnName().ToLower()] = i;
				values.Add(pushed.GetValue(output));
			}
			row.cO(columns.Length > 0);
			row.cc(values);
			row.cn(indexes);
			return row;
		}

		public void Run(RequestContext handler, ResultRow inputs, IOperationContext operationContext)
		{
			ResultRow settings = new ResultRow();
			StringHelper.Dv(inputs, settings, true);
			if (StringHelper.IsNullOrEmpty(settings.GetValue("xpath"))) settings.SetValue("xpath", "/" + settings.GetValue("entityname"));
			RequestContext child = handler.Child(settings);
			try { OperationBase.Factory.ResolveOperation(Name).Execute(child); }
			finally { handler.AdoptProperties(child); }

			ColumnInfo[] columns = QueryColumns(handler);
			foreach (ResultRow pushed in child.Pushed) operationContext.Run(TableRow(pushed, columns));

			int chunk = StringHelper.ToInt(inputs.GetValue("chunksize"), 0);
			int page = StringHelper.ToInt(inputs.GetValue("page"), 1);
			int limit = StringHelper.ToInt(inputs.GetValue("limit"), 0);
			if (chunk > 0 && child.Pushed.Count >= chunk)
			{
				int next = page + child.Pushed.Count;
				if (limit <= 0 || next < limit)
				{
					ResultRow marker = new ResultRow();
					marker.SetValue("nextpageoverride", next.ToString(CultureInfo.InvariantCulture));
					operationContext.AddResultRow(marker);
				}
			}
		}
	}

	// ---- the operations' shared state under the names they read it by

	/// <summary>The names the operations read OperationBase's state by: ContextValues (contextValues) the
	/// request's own settings (Record), RequestValues (requestValues) the request context (Context), Outputs
	/// (results) the rows a script gave back (Rows), objectType, entityName, lineKeyName and connection,
	/// primaryKey the name of a line's key column (CollectionIdName); the registries of operations (Operations,
	/// also Factory) and of built-in scripts (Scripts); the largest page the service gives (MaxPageSize).</summary>
	internal partial class OperationBase
	{
		protected internal static ScriptRegistry Scripts = new ScriptRegistry();
		protected internal static OperationResolver Operations { get { return Factory; } }
		/// <summary>The most entities the service's query returns at once (MAXRESULTS).</summary>
		protected internal const int MaxPageSize = 1000;
		private bool executed;

		protected internal ResultRow ContextValues { get { return Record; } set { Record = value; } }
		protected internal ResultRow contextValues { get { return Record; } set { Record = value; } }
		protected internal IRequestContext RequestValues { get { return Context; } set { Context = value; } }
		protected internal IRequestContext requestValues { get { return Context; } set { Context = value; } }
		protected internal NodeList<ResultRow> Outputs { get { return Rows; } }
		protected internal NodeList<ResultRow> results { get { return Rows; } }
		protected internal string objectType { get { return ObjectType; } }
		protected internal string entityName { get { return EntityName; } }
		protected internal string lineKeyName { get { return LineKey; } }
		protected internal BaseDataConnection connection { get { return Connection; } }
		protected internal string primaryKey { get { return CollectionIdName; } set { CollectionIdName = value; } }

		/// <summary>Keeps a row a script gave back to the operation.</summary>
		public void AddResultRow(ResultRow row) { Rows.Add(row); }

		/// <summary>Marks the operation as run to its end.</summary>
		public void SetExecuted(bool value) { executed = value; }
	}

	// ---- rows

	/// <summary>The positional form of a row, which an operation outputs: cO() its values in column order and
	/// cc sets them, cJ() the columns' positions by name and cn sets them, cK() whether the row is positional and
	/// cO(flag) sets that; a() the store of its named values.</summary>
	abstract class IRowSource
	{
		private bool positional;
		private ArrayList positionalValues = new ArrayList();
		private Hashtable columnIndexes;

		public bool cK() { return positional; }
		public void cO(bool value) { positional = value; }
		public ArrayList cO() { return positionalValues; }
		public void cc(ArrayList values) { positionalValues = values ?? new ArrayList(); }
		public Hashtable cJ() { return columnIndexes; }
		public void cn(Hashtable indexes) { columnIndexes = indexes; }
		public abstract DataRowBuffer a();
	}

	/// <summary>The named values of a row (a name may hold several): X() a copy of them, o(values) gives each
	/// name in values its values.</summary>
	partial class DataRowBuffer
	{
		private readonly Dictionary<string, List<string>> values;

		public DataRowBuffer(Dictionary<string, List<string>> values) { this.values = values; }

		public Dictionary<string, List<string>> X()
		{
			return values.ToDictionary(v => v.Key, v => new List<string>(v.Value), StringComparer.OrdinalIgnoreCase);
		}

		public void o(Dictionary<string, List<string>> source)
		{
			foreach (KeyValuePair<string, List<string>> v in source) values[v.Key] = new List<string>(v.Value);
		}
	}

	/// <summary>A row is also positional (IRowSource); Get and GetValue read a value by name.</summary>
	partial class ResultRow : IRowSource
	{
		public override DataRowBuffer a() { return new DataRowBuffer(values); }
		public string Get(string name) { return GetValue(name); }
	}

	/// <summary>I() the count, Q(i) the item at i.</summary>
	partial class NodeList<T>
	{
		public int I() { return base.Count; }
		public T Q(int index) { return this[index]; }
	}

	/// <summary>j(index, text) inserts text at index.</summary>
	partial class SchemaXmlBuilder
	{
		public void j(int index, string value) { string all = ToString(); SetLength(0); Append(all.Insert(index, value)); }
	}

	static partial class StringHelper
	{
		/// <summary>Sets the error scanner of a request's settings (HttpSession): the paths of the service's
		/// error messages and codes, and the answers that may be retried: those whose text at a detail path
		/// holds (matchMode CONTAINS) or is (EQUALS) one of the retry values.</summary>
		public static void H(ResultRow settings, string[] messagePaths, string[] codePaths, string[] detailPaths, string[] retryValues, string matchMode)
		{
			SetFaultPaths(settings, messagePaths, codePaths);
			foreach (string value in retryValues)
				foreach (string path in detailPaths)
				{
					settings.Add("errorretrypath", path);
					settings.Add("errorretryvalue", value);
				}
			settings.SetValue("retrymatch", matchMode);
		}

		/// <summary>Sets the paths of the service's error messages and codes in a request's settings (HttpSession).</summary>
		public static void SetFaultPaths(ResultRow settings, string[] messagePaths, string[] codePaths)
		{
			foreach (string path in messagePaths) settings.Add("errormessagepath", path);
			foreach (string path in codePaths) settings.Add("errorcodepath", path);
		}

		/// <summary>Copies a request context's settings into a request's own settings (Dv).</summary>
		public static void CopyValues(ResultRow from, ResultRow to, bool replace) { Dv(from, to, replace); }

		/// <summary>A date given as text in the pattern given ("": any form a statement may hold), in the
		/// output pattern; "" for none.</summary>
		public static string DD(string value, string inputPattern, string outputPattern)
		{
			if (string.IsNullOrEmpty(value)) return "";
			if (!string.IsNullOrEmpty(inputPattern))
				return DateTime.ParseExact(value.Trim(), inputPattern, CultureInfo.InvariantCulture).ToString(outputPattern, CultureInfo.InvariantCulture);
			return KeyGenerator.Parse(value, false, true).Format(outputPattern);
		}

		/// <summary>A whole number written in the text.</summary>
		public static int ParseInt(string s) { return ToInt(s); }
	}
}

namespace EvdeFen.Sql
{
	/// <summary>A SELECT's LIMIT and OFFSET (0: none; the provider's SQL has neither clause).</summary>
	partial class SqlQueryStatement
	{
		public int Limit { get; set; }
		public int Offset { get; set; }
		public int GetLimit() { return Limit; }
		public int GetOffset() { return Offset; }
	}

	/// <summary>The kind of service object a table lists (objecttype: IPPEntity, IPPTransaction, IPPLineItem).</summary>
	partial class TableInfo
	{
		public string ObjectType { get; set; }
	}
}

namespace CDataDevCS
{
	/// <summary>The name the operation files give the date value the part also calls KeyGenerator
	/// (Parse(text, utc, lenient), Format(pattern)).</summary>
	class DateTimeValue : OAuthClient.KeyGenerator
	{
		private DateTimeValue(DateTime value, bool hasTime) : base(value, hasTime) { }
	}
}
