// What the registry of operations (OnlineUpdateOperation.cs: OnlineOperations, OperationResolver) and the write
// operations it names (AddOperation, OnlineUpdateOperation, DeleteEntityOperation) call and the part does not
// have: the request handler's run of an operation whose rows come back to the calling operation (hS, also
// called ExecuteWithCallback), the row callback every operation gives it (Run), and the names the write
// operations read OperationBase's state by.
using System;
using System.Collections.Generic;
using System.Linq;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>hS (also ExecuteWithCallback) runs an operation on the inputs given in a context of its own: each
	/// row the operation pushes is given back to the operation context (AddResultRow) as a row of the query's table
	/// (as a built-in script gives its rows), not output by this context; the properties it sets (the service's
	/// fault code) come back to this context.</summary>
	partial interface IRequestHandler
	{
		void hS(IOperation operation, ResultRow inputs, IOperationContext operationContext);
		void ExecuteWithCallback(IOperation operation, ResultRow inputs, IOperationContext operationContext);
	}

	partial class RequestContext
	{
		public void hS(IOperation operation, ResultRow inputs, IOperationContext operationContext)
		{
			RequestContext child = Child(inputs);
			try { operation.Execute(child); }
			finally { AdoptProperties(child); }
			ColumnInfo[] columns = BuiltInScript.QueryColumns(this);
			foreach (ResultRow row in child.Pushed) operationContext.AddResultRow(BuiltInScript.TableRow(row, columns));
		}

		public void ExecuteWithCallback(IOperation operation, ResultRow inputs, IOperationContext operationContext)
		{
			hS(operation, inputs, operationContext);
		}
	}

	/// <summary>The names the write operations read OperationBase's state and steps by (OnlineUpdateOperation):
	/// G Initialize, boe the request's own settings (Record), bod the request context (Context), bof the line
	/// key (LineKey), W the name of a line's id input (CollectionIdName), s the entity's name, i the object
	/// type, g the connection, q the registry of operations (Factory), resultRows the rows the operation got
	/// back (Rows), P the table's columns (GetTableDefinition), y the columns to include (BuildIncludeColumns),
	/// v(flag) outputs the rows (ProcessCountQueries).</summary>
	internal partial class OperationBase
	{
		protected internal ResultRow boe { get { return Record; } }
		protected internal IRequestContext bod { get { return Context; } }
		protected internal string bof { get { return LineKey; } set { LineKey = value; } }
		protected internal string W { get { return CollectionIdName; } }
		protected internal string s { get { return EntityName; } }
		protected internal string i { get { return ObjectType; } }
		protected internal BaseDataConnection g { get { return Connection; } }
		protected internal static OperationResolver q { get { return Factory; } }
		protected internal NodeList<ResultRow> resultRows { get { return Rows; } }

		protected internal void G(IRequestContext context) { Initialize(context); }

		protected internal static ColumnInfoList P(IRequestContext context, string tableName) { return GetTableDefinition(context, tableName); }

		protected internal string y(IRequestContext context, IOperationContext operationContext, string columns, string tableName)
		{
			return BuildIncludeColumns(context, operationContext, columns, tableName);
		}

		public void v(bool flag) { ProcessCountQueries(flag); }

		/// <summary>Outputs a row a script gives the operation, as ProcessCountQueries outputs each row it kept:
		/// its values with the statement's COUNT columns set (ObjectSearchOperation outputs its own way).</summary>
		public void Run(ResultRow row)
		{
			SqlParser parser = (SqlParser)Context.nf("query");
			ParameterList<string> countAliases = parser != null && parser.GetStatement() != null
				? ConnectionHelpers.FindColumnAliases("count", parser.GetStatement()) : new ParameterList<string>();
			ApplyRecordCount(false, row, countAliases);
		}
	}

	/// <summary>Create(name) is ResolveOperation(name) (DeleteEntityOperation calls it so).</summary>
	internal partial class OperationResolver
	{
		public IOperation Create(string name) { return ResolveOperation(name); }
	}

	/// <summary>The authorization URL operation (qbippGetUserAuthorizationURL) runs as ProcessOAuth.</summary>
	internal partial class OAuthConnector
	{
		public void Execute(IRequestContext context) { ProcessOAuth(context); }
	}

	/// <summary>The operation of an ONLINEUPDATE script runs as ExecuteUpdate.</summary>
	internal partial class OnlineUpdateOperation
	{
		public void Execute(IRequestContext context) { ExecuteUpdate(context); }
	}

	/// <summary>s(i) the row at i, d(i) removes the row at i (the write operations filter their rows so).</summary>
	partial class NodeList<T>
	{
		public T s(int index) { return this[index]; }
		public void d(int index) { RemoveAt(index); }
	}

	/// <summary>GetConnection() the settings of the request (nf), which a write command opens its HTTP session
	/// on; PushOutput() ends the output row (Push).</summary>
	partial interface IRequestContext
	{
		ResultRow GetConnection();
		void PushOutput();
	}

	partial class RequestContext
	{
		public ResultRow GetConnection() { return nf(); }
		public void PushOutput() { Push(); }
	}

	/// <summary>SessionId(value), also SetContentType(value), sets the content type of a request's body
	/// (PrepareRequest sends it).</summary>
	partial class OAuthSettings
	{
		public void SessionId(string value) { Set("SessionId", value); }
		public void SetContentType(string value) { SessionId(value); }
	}

	/// <summary>Request sends a request and returns the answer's text (SendRequest).</summary>
	partial class OAuthSettingsLoader
	{
		public string Request(HttpSession session, string method, string url, ProviderParameter query, string edition, string body, bool useOAuth)
		{
			return SendRequest(session, method, url, query, edition, body, useOAuth);
		}
	}

	/// <summary>Start pushes the entities entityName under rootPath of a whole answer (the answer of a write).</summary>
	partial class QueryResponseParser
	{
		public void Start(string rootPath, string entityName, string response)
		{
			SetEntity(rootPath, entityName);
			Process(System.Text.Encoding.UTF8.GetBytes(response ?? ""));
			Finish();
		}
	}

	/// <summary>o() the text of the element at the current path (GetText).</summary>
	partial class ValueMap
	{
		public string o() { return GetText(); }
	}

	static partial class StringHelper
	{
		/// <summary>A value as one segment of a URL's path (an entity's id), escaped.</summary>
		public static string UrlEncodeSegment(string value) { return FormatPathValue(value); }

		/// <summary>Writes the bytes of a download to the file given (its folder is made when missing).</summary>
		public static void G(IRequestContext context, byte[] data, string path)
		{
			string folder = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(path));
			if (!string.IsNullOrEmpty(folder)) System.IO.Directory.CreateDirectory(folder);
			System.IO.File.WriteAllBytes(path, data ?? new byte[0]);
		}
	}
}

namespace EvdeFen.Sql
{
	/// <summary>DEFAULT_NORMALIZATIONS: the normalizations a provider applies unless it names others, by name
	/// (the NormalizationOptions option is read as a list of names): every kind but the two the enum marks
	/// obsolete (ImplicitCrossJoin, TableExprWithQuery).</summary>
	public partial class NormalizationOption
	{
		public static readonly string[] DEFAULT_NORMALIZATIONS = Enum.GetNames(typeof(NormalizationOptions))
			.Where(n => n != NormalizationOptions.ImplicitCrossJoin.ToString() && n != NormalizationOptions.TableExprWithQuery.ToString()).ToArray();
	}
}
