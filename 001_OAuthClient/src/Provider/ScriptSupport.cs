// What ConnectionProxy (the script layer of the data-access chain) calls on its base and around it: the
// next layer (E), the store of built-in scripts (G: our definitions stand for the missing .rsd/.rsb
// scripts), a script's info rows (U with @info), the run of a script (x: the operation its definition
// names), the script file reader for an .rsd on disk (QueryRequest), and the short names of the
// connection, row and metadata members the layer reads.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>How a table's columns are found: from its script, or from the next layer.</summary>
	enum MatchKind { None, Script }

	/// <summary>How a script's rows are read: all at once (Disabled) or a page at a time.</summary>
	enum PagingMode { Disabled, Enabled }

	/// <summary>Makes the rows the script layer fills.</summary>
	static partial class RowFactory
	{
		/// <summary>A new empty row.</summary>
		public static ResultRow j() { return new ResultRow(); }
	}

	/// <summary>The built-in scripts (BuiltInScriptStore, G() of the script layer): one per table and procedure
	/// definition, named as the scripts were (Accounts.RSD, GetOAuthAccessToken.RSB), with the report tables
	/// saved in Location.</summary>
	class BuiltInScriptStore
	{
		private readonly string location;

		public BuiltInScriptStore(string location) { this.location = location; }

		/// <summary>The names of the built-in scripts.</summary>
		public string[] X()
		{
			List<string> names = Definitions.Tables(location).Select(t => t.Name + ".RSD").ToList();
			names.AddRange(Definitions.Procedures().Select(p => p.Name + ".RSB"));
			return names.ToArray();
		}

		/// <summary>Whether a script of that file name is built in (a table's .rsd, a procedure's .rsb).</summary>
		public bool e(string fileName)
		{
			string name = Path.GetFileNameWithoutExtension(fileName ?? "");
			string extension = Path.GetExtension(fileName ?? "");
			if (StringHelper.EqualsIgnoreCase(extension, ".rsd")) return Definitions.FindTable(name, location) != null;
			if (StringHelper.EqualsIgnoreCase(extension, ".rsb")) return Definitions.FindProcedure(name) != null;
			return false;
		}
	}

	/// <summary>Opens and closes the sections in which schema files are generated (GenerateSchemaFiles): r()
	/// opens one, W() closes it; InSection tells whether one is open on this thread.</summary>
	class SchemaFileSections
	{
		[ThreadStatic] private static int depth;

		public void r() { depth++; }
		public void W() { if (depth > 0) depth--; }
		public bool InSection { get { return depth > 0; } }
	}

	abstract partial class IDataAccessor
	{
		/// <summary>The sections of schema-file generation.</summary>
		public static readonly SchemaFileSections anu = new SchemaFileSections();

		/// <summary>The next layer of the chain.</summary>
		protected IDataAccess E { get { return _next; } }

		/// <summary>The built-in scripts of the connection's Location.</summary>
		protected BuiltInScriptStore G() { return new BuiltInScriptStore(Definitions.Location(W)); }

		/// <summary>The table or procedure a statement names.</summary>
		public static string T(SqlParser parser, int commandType)
		{
			SqlStatement st = parser.GetStatement();
			return st == null || st.Table == null ? null : st.Table.Name;
		}

		/// <summary>A script's data type as the engine names it.</summary>
		protected string a(string dataType)
		{
			switch ((dataType ?? "string").Trim().ToLowerInvariant())
			{
				case "integer": case "int": case "long": return "int";
				case "boolean": case "bool": return "bool";
				case "number": case "double": case "float": case "decimal": return "decimal";
				case "date": return "date";
				case "datetime": case "timestamp": return "datetime";
				default: return "string";
			}
		}

		/// <summary>A column's size: the script's, else the size of its type.</summary>
		protected string P(string columnSize, string dataType)
		{
			if (!StringHelper.IsNullOrEmpty(columnSize)) return columnSize;
			switch (dataType)
			{
				case "int": return "19";
				case "bool": return "1";
				case "decimal": return "38";
				case "date": return "10";
				case "datetime": return "26";
				default: return "2000";
			}
		}

		/// <summary>A column's scale: the script's, else 4 for a decimal of that size and 0 for other types.</summary>
		public static string H(string columnSize, string scale, string dataType)
		{
			if (!StringHelper.IsNullOrEmpty(scale)) return scale;
			return dataType == "decimal" ? "4" : "0";
		}

		/// <summary>The parameters of a procedure that is not among the listed scripts, looked up by its name.</summary>
		protected ParameterList<ResultRow> j(string procedure) { return y(procedure, false); }

		/// <summary>Runs a built-in script with the inputs given. With @info it gives the script's info row
		/// (info:name, info:methods, info:properties, info:description); else the rows of its run.</summary>
		protected ParameterList<ResultRow> U(SQLQuery query, QueryParameterCollection parameters, int behavior, string script, ProviderParameter inputs, int maxRows, PagingMode paging)
		{
			ParameterList<ResultRow> rows = new ParameterList<ResultRow>();
			string name = Path.GetFileNameWithoutExtension(script ?? "");
			if (inputs != null && inputs.Get("@info") != null)
			{
				ResultRow info = new ResultRow();
				TableInfo table = StringHelper.EqualsIgnoreCase(Path.GetExtension(script), ".rsd") ? Definitions.FindTable(name, Definitions.Location(W)) : null;
				SpInfo proc = table == null ? Definitions.FindProcedure(name) : null;
				if (table == null && proc == null) return rows;
				info.SetValue("info:name", table != null ? table.Name : proc.Name);
				// A report reads only; an entity table takes the service's writes too.
				info.SetValue("info:methods", proc != null ? "" : table.IsReport ? "GET" : "GET,POST,MERGE,DELETE");
				info.SetValue("info:properties", table != null ? table.GetProperties() : null);
				info.SetValue("info:description", table != null ? table.Description : proc.Description);
				rows.Add(info);
				return rows;
			}
			if (query == null) throw new CacheException("ExecutionException", "The script " + script + " runs on a statement: none is given.");
			IResultSet result = x(query, parameters, behavior, script, inputs);
			QueryResultSet set = result as QueryResultSet;
			if (set != null)
				foreach (ResultRow row in set.GetRows()) { if (maxRows > 0 && rows.Count() >= maxRows) break; rows.Add(row); }
			return rows;
		}

		/// <summary>Runs a table's or procedure's script on a statement: the operation its definition names
		/// (ScriptOperations).</summary>
		protected IResultSet x(SQLQuery query, QueryParameterCollection parameters, int behavior, string script, ProviderParameter inputs)
		{
			return ScriptOperations.Run(W, query, parameters, script, inputs);
		}
	}

	/// <summary>A script file on disk (an .rsd in Location): X() reads it; E the reader of its info (E.X(): the
	/// info element's methods, properties, description and other attributes); b its top elements.</summary>
	partial class QueryRequest
	{
		private readonly string path;

		public QueryRequest(string path) { this.path = path; }

		public ScriptInfoReader E { get; private set; }
		public ElementList b { get; private set; }

		/// <summary>Loads the script: its elements and its info element.</summary>
		public void X()
		{
			XmlDocument doc = new XmlDocument();
			doc.Load(path);
			b = new ElementList();
			foreach (XmlElement e in doc.DocumentElement.ChildNodes.OfType<XmlElement>()) b.Add(new Element(e));
			XmlElement info = doc.DocumentElement.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => StringHelper.EqualsIgnoreCase(e.LocalName, "info"));
			E = new ScriptInfoReader(info);
		}
	}

	/// <summary>Reads a script's info element (X()): its methods (the info's methods, else those of the script's
	/// method blocks), properties, description and other attributes.</summary>
	class ScriptInfoReader
	{
		private readonly XmlElement info;

		public ScriptInfoReader(XmlElement info) { this.info = info; }

		/// <summary>The script's metadata, or null when it has no info element.</summary>
		public ScriptMetadata X()
		{
			if (info == null) return null;
			ScriptMetadata meta = new ScriptMetadata();
			meta.bbz = info.GetAttribute("methods");
			// Without a methods attribute, the methods are those of the script's method blocks
			// (<rsb:script method="GET">), as the scripts ReportSchemaBuilder writes declare them.
			if (meta.bbz.Length == 0 && info.ParentNode != null)
				meta.bbz = string.Join(",", info.ParentNode.ChildNodes.OfType<XmlElement>().Where(e => e.LocalName == "script" && e.HasAttribute("method")).Select(e => e.GetAttribute("method")));
			meta.E = info.GetAttribute("properties");
			meta.V = info.HasAttribute("description") ? info.GetAttribute("description") : info.GetAttribute("desc");
			foreach (XmlAttribute a in info.Attributes)
				if (a.LocalName != "methods" && a.LocalName != "properties" && a.LocalName != "description" && a.LocalName != "desc" && a.LocalName != "title")
					meta.g.Put(a.LocalName, a.Value);
			return meta;
		}
	}

	/// <summary>A script's metadata: bbz its methods, E its properties, V its description, g its other options.</summary>
	class ScriptMetadata
	{
		public string bbz;
		public string E;
		public string V;
		public ProviderParameter g = new ProviderParameter();
	}

	/// <summary>Elements of a script (B() the count, e(i) the one at i).</summary>
	class ElementList : List<Element>
	{
		public int B() { return Count; }
		public Element e(int index) { return this[index]; }
	}

	/// <summary>A script element: q its tag (ScriptTableTag, ScriptParamTag or another), B() and e(i) its child
	/// elements, blj its attributes.</summary>
	class Element
	{
		private readonly ElementList children = new ElementList();

		public Element(XmlElement e)
		{
			q = ScriptTag.For(e.LocalName);
			blj = new ArrayList();
			foreach (XmlAttribute a in e.Attributes) blj.Add(new ElementAttribute(a.LocalName, a.Value));
			foreach (XmlElement c in e.ChildNodes.OfType<XmlElement>()) children.Add(new Element(c));
		}

		public ScriptTag q { get; private set; }
		public ArrayList blj { get; private set; }
		public int B() { return children.Count; }
		public Element e(int index) { return children[index]; }
	}

	/// <summary>An attribute of a script element: r() its name, B() its value.</summary>
	class ElementAttribute
	{
		private readonly string name, value;

		public ElementAttribute(string name, string value) { this.name = name; this.value = value; }

		public string r() { return name; }
		public string B() { return value; }
	}

	/// <summary>The tag of a script element.</summary>
	class ScriptTag
	{
		public string Name { get; protected set; }

		/// <summary>The tag of an element name: a table's body (script) or a parameter setting (set).</summary>
		public static ScriptTag For(string name)
		{
			if (StringHelper.EqualsIgnoreCase(name, "script")) return new ScriptTableTag(name);
			if (StringHelper.EqualsIgnoreCase(name, "set")) return new ScriptParamTag(name);
			return new ScriptTag { Name = name };
		}
	}

	/// <summary>The tag of a table script's body.</summary>
	class ScriptTableTag : ScriptTag { public ScriptTableTag(string name) { Name = name; } }

	/// <summary>The tag that sets a parameter (attr, value).</summary>
	class ScriptParamTag : ScriptTag { public ScriptParamTag(string name) { Name = name; } }
}
