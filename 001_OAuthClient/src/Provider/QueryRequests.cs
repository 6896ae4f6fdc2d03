// What the query requests of System.Data.EvdeFen.QuickBooksOnline.cs (SimpleQueryRequest, PagedQueryRequest, and
// RetryingExecutor around them) run on, missing from the part and written from their calls: the executor they
// are (IRequestExecutor), the channel to a request context they fill (IDataChannel: the statement, parameters,
// connection and property handlers as the context's objects, the options as its inputs), the buffer that keeps
// the rows the context pushes (ResultBuffer), the run of a script in a context (ExecutionEventArgs,
// QueryRequest.e and nZ), the reader of a script's rows (DataReader) and what it tells (IResultSink,
// IPageObserver), the script of a key (StringHelper.N, a), the built-in script text of a name (LookupCache.P),
// the cached operation types (OnlineOperations.CachedTypes) and their creation (CommandFactory.N), a query's id.
// Scripts run as ConnectionProxy runs them: the definition of the script's name names the operation
// (ScriptOperations).
using System;
using System.Collections.Generic;
using System.IO;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>A request that runs (Execute) and then gives its rows (GetResults).</summary>
	interface IRequestExecutor
	{
		void Execute();
		ParameterList<ResultRow> GetResults();
	}

	/// <summary>Told by a reader, hE, what the script gave back at the end of its rows: the values of its last
	/// row (a further page's token among them).</summary>
	interface IResultSink
	{
		void hE(ExecutionEventArgs args, DataRowBuffer rows);
	}

	/// <summary>Told a reader's state, xu: 3 when its rows have ended.</summary>
	interface IPageObserver
	{
		void xu(int state);
	}

	/// <summary>The channel a query request fills a request context through: s() the context (also its
	/// IRequestHandler), o(buffer) where the rows the context pushes from now on are kept, a(options) the
	/// request's options as the context's inputs, G(handlers) the property handlers the script reads the
	/// connection and statement through, y(operation) runs an operation in the context.</summary>
	interface IDataChannel
	{
		IRequestContext s();
		void o(ResultBuffer buffer);
		void a(ProviderParameter options);
		void G(ConnectionPropertyHandler[] handlers);
		void y(IOperation operation);
	}

	/// <summary>A channel to a RequestContext.</summary>
	class RequestChannel : IDataChannel
	{
		private readonly RequestContext context;

		public RequestChannel(RequestContext context) { this.context = context; }

		public IRequestContext s() { return context; }

		public void o(ResultBuffer buffer) { buffer.Attach(context); }

		/// <summary>Each option (a name and its text) becomes an input of the context.</summary>
		public void a(ProviderParameter options)
		{
			KeyIterator keys = options.GetKeys();
			while (keys.HasNext())
			{
				object key = keys.Next();
				object value = options.Get(key);
				context.nf().SetValue(Convert.ToString(key), value == null ? null : Convert.ToString(value));
			}
		}

		/// <summary>Each handler becomes an object of the context under its marker (_connection, _query).</summary>
		public void G(ConnectionPropertyHandler[] handlers)
		{
			foreach (ConnectionPropertyHandler handler in handlers) context.SetObject(handler.GetConnectionMarker(), handler);
		}

		/// <summary>Runs the operation on the context's inputs; its rows become rows of the context.</summary>
		public void y(IOperation operation) { context.Execute(operation, context.nf()); }
	}

	/// <summary>Keeps the rows a request context pushes after the buffer is attached to it: a() those rows, or
	/// null before it is attached.</summary>
	class ResultBuffer
	{
		private RequestContext context;
		private int start;

		internal void Attach(RequestContext value)
		{
			context = value;
			start = value.Pushed.Count;
		}

		public ParameterList<ResultRow> a()
		{
			if (context == null) return null;
			ParameterList<ResultRow> rows = new ParameterList<ResultRow>();
			for (int i = start; i < context.Pushed.Count; i++) rows.Add(context.Pushed[i]);
			return rows;
		}
	}

	/// <summary>The statement a query request runs, as a property handler under the marker _query: its text
	/// (query), its behaviour and its parameters by name (@name); they are read, not written.</summary>
	class ParameterHook : ConnectionPropertyHandler
	{
		private readonly SqlParser parser;
		private readonly QueryParameterCollection parameters;
		private readonly int behavior;

		public ParameterHook(SqlParser parser, QueryParameterCollection parameters, int behavior)
		{
			this.parser = parser;
			this.parameters = parameters;
			this.behavior = behavior;
		}

		public string ReadProperty(string name)
		{
			if (string.Equals(name, "query", StringComparison.OrdinalIgnoreCase)) return parser == null ? null : parser.GetOriginal();
			if (string.Equals(name, "behavior", StringComparison.OrdinalIgnoreCase)) return behavior.ToString();
			object value;
			if (parameters != null && parameters.TryGet(name, out value)) return new SqlValue(value).GetValueAsString(null);
			return null;
		}

		public string WriteProperty(string name, string value) { return null; }

		public string[] ListPropertyNames()
		{
			List<string> names = new List<string> { "query", "behavior" };
			for (int i = 0; parameters != null && i < parameters.Size(); i++) names.Add("@" + parameters.Get(i).GetName());
			return names.ToArray();
		}

		public string GetConnectionMarker() { return "_query"; }
	}

	/// <summary>The run of scripts in a request context (IRequestHandler.C()): h its flags, yW() its scope (the
	/// location its script files are read from).</summary>
	class ExecutionEventArgs
	{
		private readonly RequestContext context;
		private readonly ExecutionScope scope = new ExecutionScope();

		public ExecutionEventArgs(RequestContext context) { this.context = context; }

		/// <summary>The flags the query requests set before a statement runs.</summary>
		public readonly ExecutionFlags h = new ExecutionFlags();

		public ExecutionScope yW() { return scope; }

		/// <summary>The context the scripts run in.</summary>
		internal RequestContext Context { get { return context; } }

		/// <summary>Runs a script (a table's .rsd, a procedure's .rsb) on the context's statement ("query"),
		/// parameters and connection, with the context's inputs; the rows of its result become rows of the
		/// context.</summary>
		internal void Run(string script)
		{
			BaseDataConnection connection = context.nf("connection") as BaseDataConnection;
			SqlParser parser = context.nf("query") as SqlParser;
			if (connection == null || parser == null) throw new CacheException("rsb:script", "The script " + script + " runs on a connection and a statement: the request gives none.");
			ProviderParameter inputs = new ProviderParameter();
			foreach (KeyValuePair<string, List<string>> v in context.nf().a().X()) inputs.Put(v.Key, v.Value.Count > 0 ? v.Value[0] : null);
			IResultSet result = ScriptOperations.Run(connection, new SQLQuery(parser), context.nf("parameters") as QueryParameterCollection, script, inputs);
			QueryResultSet set = result as QueryResultSet;
			if (set != null) context.Pushed.AddRange(set.GetRows());
		}
	}

	/// <summary>Flags of a run, set by the query requests (axb, j) before a statement runs.</summary>
	class ExecutionFlags
	{
		public bool axb;
		public bool j;
	}

	/// <summary>The scope of a script run: e whether its script is read from a file, x the location it is in.</summary>
	class ExecutionScope
	{
		public bool e;
		public string x;
	}

	partial interface IRequestContext
	{
		/// <summary>Sets an object of the context (query, parameters, connection, statement...).</summary>
		void xp(string name, object value);
	}

	partial interface IRequestHandler
	{
		/// <summary>The run of scripts in this context.</summary>
		ExecutionEventArgs C();
		/// <summary>Runs the procedure script at the path given in this context.</summary>
		void nu(string path);
	}

	partial class RequestContext
	{
		private ExecutionEventArgs execution;

		public void xp(string name, object value) { SetObject(name, value); }

		public ExecutionEventArgs C()
		{
			if (execution == null) execution = new ExecutionEventArgs(this);
			return execution;
		}

		public void nu(string path) { C().Run(Path.GetFileName(path)); }
	}

	partial class QueryRequest
	{
		private string scriptName;

		/// <summary>Sets the script to run: its name in a location and its text (null: the script of the name);
		/// inputs (null: none) are set on the context it runs in.</summary>
		public void e(string location, string name, string text, ResultRow inputs, ProviderParameter options)
		{
			scriptName = name;
			scriptInputs = inputs;
			scriptOptions = options;
		}

		private ResultRow scriptInputs;
		private ProviderParameter scriptOptions;

		/// <summary>The name of the script: the one set, else the file's.</summary>
		public string GetScriptName() { return scriptName ?? Path.GetFileName(path); }

		/// <summary>Runs the script in the run's context.</summary>
		public void nZ(ExecutionEventArgs args)
		{
			if (scriptInputs != null) StringHelper.Dv(scriptInputs, args.Context.nf(), true);
			if (scriptOptions != null) new RequestChannel(args.Context).a(scriptOptions);
			args.Run(GetScriptName());
		}
	}

	/// <summary>Reads the rows of a script, operation or script name (R) run in a request context, a row at a
	/// time: a(wait) moves to the next row, Q() the row, T() whether the reader has ended. F(size) sets how
	/// many rows a read hands on (the scripts run whole, so rows are there at once), C(wait) how long a read
	/// waits for one; e(observer) is told when the rows end.</summary>
	class DataReader
	{
		private readonly ParameterList<ResultRow> rows;
		private int position = -1;
		private int fetchSize = 1;
		private int wait = -1;
		private bool ended;
		private IPageObserver observer;

		private DataReader(ParameterList<ResultRow> rows) { this.rows = rows; }

		/// <summary>Runs the definition (an IOperation, a QueryRequest, or the name of a script) in the
		/// handler's context on the inputs and options given, and reads its rows; the sink is told the values of
		/// the last row. start false: the reader is returned without running.</summary>
		public static DataReader R(IRequestHandler handler, object definition, ResultRow inputs, ProviderParameter options, IResultSink sink, bool start)
		{
			ExecutionEventArgs args = handler.C();
			RequestContext context = args.Context;
			ResultBuffer buffer = new ResultBuffer();
			buffer.Attach(context);
			if (start)
			{
				if (inputs != null) StringHelper.Dv(inputs, context.nf(), true);
				if (options != null) new RequestChannel(context).a(options);
				if (definition is IOperation) handler.Execute((IOperation)definition, context.nf());
				else if (definition is QueryRequest) ((QueryRequest)definition).nZ(args);
				else if (definition is string) args.Run((string)definition);
				else throw new CacheException("rsb:script", "Nothing to run: " + (definition == null ? "no script" : definition.GetType().Name) + ".");
			}
			ParameterList<ResultRow> rows = buffer.a();
			if (sink != null && rows.Count() > 0) sink.hE(args, rows.Get(rows.Count() - 1).a());
			return new DataReader(rows);
		}

		public void F(int size) { fetchSize = size; }
		public void C(int milliseconds) { wait = milliseconds; }
		public void e(IPageObserver value) { observer = value; }
		public bool T() { return ended; }

		/// <summary>Moves to the next row; at the end the reader ends and the observer is told 3.</summary>
		public bool a(int milliseconds)
		{
			if (ended) return false;
			position++;
			if (position < rows.Count()) return true;
			ended = true;
			if (observer != null) observer.xu(3);
			return false;
		}

		public ResultRow Q() { return position >= 0 && position < rows.Count() ? rows.Get(position) : null; }
	}

	static partial class StringHelper
	{
		/// <summary>The script of a table or procedure key (Name.rsd; a key that names its script already, as
		/// it is).</summary>
		public static string N(IRequestContext context, string key)
		{
			if (key.EndsWith(".rsd", StringComparison.OrdinalIgnoreCase) || key.EndsWith(".rsb", StringComparison.OrdinalIgnoreCase)) return key;
			return key + ".rsd";
		}

		/// <summary>The table a key names (without its script's extension).</summary>
		public static string a(IRequestContext context, string key) { return Path.GetFileNameWithoutExtension(key); }
	}

	partial class LookupCache
	{
		/// <summary>The text kept under a name, or null.</summary>
		public string P(string name) { return entries.ContainsKey(name) ? entries.Get(name) : null; }
	}

	/// <summary>Creates an instance of a type (an operation's, from OnlineOperations.CachedTypes).</summary>
	static partial class CommandFactory
	{
		public static object N(Type type) { return Activator.CreateInstance(type); }
	}
}

namespace EvdeFen.Sql
{
	public partial class SQLQuery
	{
		private string queryId;

		/// <summary>The query's id, made the first time it is asked for.</summary>
		public string GetQueryId()
		{
			if (queryId == null) queryId = Guid.NewGuid().ToString();
			return queryId;
		}
	}

	public partial class DbOptionBuilder
	{
		/// <summary>A whole-number option, or -1 when it is not set.</summary>
		public int GetConfigAsInteger(DbOptions key) { return OAuthClient.StringHelper.ParseInt(GetConfigAsString(key), -1); }
	}
}
