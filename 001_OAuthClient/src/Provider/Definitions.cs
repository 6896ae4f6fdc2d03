// Reads the table and procedure definitions: the files under Definitions/ (embedded in the
// assembly), and the report tables whose schemas (ReportName.rsd) ReportSchemaBuilder writes to the
// connection's location when a report procedure (CreateTransactionListReport) runs.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml;
using EvdeFen.Sql;

namespace OAuthClient
{
	static class Definitions
	{
		private static List<XmlElement> builtIn;
		private static readonly object sync = new object();

		private static List<XmlElement> BuiltIn()
		{
			lock (sync)
			{
				if (builtIn != null) return builtIn;
				List<XmlElement> all = new List<XmlElement>();
				Assembly assembly = typeof(Definitions).Assembly;
				foreach (string name in assembly.GetManifestResourceNames().Where(n => n.StartsWith("Definitions.") && n.EndsWith(".xml")))
				{
					XmlDocument doc = new XmlDocument();
					using (Stream s = assembly.GetManifestResourceStream(name)) doc.Load(s);
					all.Add(doc.DocumentElement);
				}
				return builtIn = all;
			}
		}

		internal static Type ParseType(string name)
		{
			switch ((name ?? "string").ToLowerInvariant())
			{
				case "date": case "datetime": return typeof(DateTime);
				case "decimal": return typeof(decimal);
				case "bool": return typeof(bool);
				case "int": return typeof(long);
				default: return typeof(string);
			}
		}

		/// <summary>The type code QueryBuilder formats a column's values by: 3 bool, 5 date, 6 datetime, 7 decimal,
		/// 12 long, 16 string.</summary>
		internal static int ParseTypeCode(string name)
		{
			switch ((name ?? "string").ToLowerInvariant())
			{
				case "bool": return 3;
				case "date": return 5;
				case "datetime": return 6;
				case "decimal": return 7;
				case "int": return 12;
				default: return 16;
			}
		}

		/// <summary>The editions a column is offered in: every country code the connection accepts
		/// (QuickBooksOnlineConnectionStringBuilder.CountryCode).</summary>
		private const string AllCountries = "US,AU,CA,IN,UK";

		private static string Attr(XmlElement e, string name) { return e.HasAttribute(name) ? e.GetAttribute(name) : null; }

		private static TableInfo ReadTable(XmlElement e)
		{
			TableInfo table = new TableInfo(Attr(e, "name"), Attr(e, "entity") ?? Attr(e, "report"), Attr(e, "description"));
			table.IsReport = e.HasAttribute("report");
			table.ObjectType = Attr(e, "objecttype");
			foreach (XmlElement c in e.GetElementsByTagName("column"))
			{
				ColumnInfo column = new ColumnInfo(Attr(c, "name"), Attr(c, "name"))
				{
					DataType = ParseType(Attr(c, "type")), DataTypeCode = ParseTypeCode(Attr(c, "type")), DataTypeName = Attr(c, "type") ?? "string",
					IsKey = Attr(c, "key") == "true", TableName = table.Name, Ordinal = table.Columns.Count
				};
				string path = Attr(c, "path") ?? Attr(c, "name");
				column.SetExtraInfo("path", path);
				// QueryBuilder's names for the column: the entity's field it selects and sorts by (the path's
				// elements joined by '.', an attribute selects its element), and the field the service filters
				// on; filterable fields are the ones it sorts by.
				column.SetExtraInfo("other:selectname", string.Join(".", path.Split('/').Where(step => !step.StartsWith("@"))));
				column.SetExtraInfo("other:countrycode", AllCountries);
				// How the service gives the value (ObjectSearchOperation's include list): an attribute ("attr"), else an element.
				column.SetExtraInfo("other:datasourcedatatype", path.Contains("@") ? "attr" : "element");
				if (c.HasAttribute("filter"))
				{
					column.SetExtraInfo("other:filtername", Attr(c, "filter"));
					column.SetExtraInfo("other:whereclause", "true");
					column.SetExtraInfo("other:orderby", "true");
				}
				table.Columns.Add(column);
			}
			foreach (XmlElement p in e.GetElementsByTagName("param"))
				table.ReportParameters.Add(new KeyValuePair<string, string>(Attr(p, "name"), Attr(p, "value")));
			return table;
		}

		/// <summary>Where a connection's report schemas are: its Location, else its default location (the folder
		/// ReportSchemaBuilder writes to when Location is not set).</summary>
		internal static string Location(BaseDataConnection connection)
		{
			if (connection == null) return null;
			string location = connection.GetConnectionProperty("Location");
			return StringHelper.IsNullOrEmpty(location) ? new ConnectionPropertyAccessor(connection).ReadProperty("_defaultlocation") : location;
		}

		/// <summary>The built-in tables and the report tables whose schemas are in location.</summary>
		internal static List<TableInfo> Tables(string location)
		{
			List<TableInfo> tables = BuiltIn().Where(e => e.Name == "table").Select(ReadTable).ToList();
			string folder = Folder(location);
			if (folder != null && Directory.Exists(folder))
				foreach (string file in Directory.GetFiles(folder, "*.rsd"))
				{
					TableInfo report = ReadReportSchema(file);
					if (report != null) tables.Add(report);
				}
			return tables;
		}

		/// <summary>The namespace of the schema's xs:type attributes (ReportSchemaBuilder).</summary>
		private const string XsNamespace = "http://www.w3.org/2001/XMLSchema";

		/// <summary>A report table from the schema ReportSchemaBuilder wrote (ReportName.rsd; the table is named
		/// after the file): its columns (the info's attr elements, with their xs:type; each reads the value its
		/// position names in the report's rows, ColumnValue1, ColumnValue2..., as the script's call sets them), the
		/// report it reads (the set of reporttype) and the report's inputs (the info's inputs that have a default,
		/// and the script's _input settings). Null for a file that is not such a schema.</summary>
		internal static TableInfo ReadReportSchema(string file)
		{
			XmlDocument doc = new XmlDocument();
			try { doc.Load(file); }
			catch (XmlException) { return null; }
			catch (IOException) { return null; }
			XmlElement root = doc.DocumentElement;
			XmlElement info = Children(root, "info").FirstOrDefault();
			XmlElement type = Children(root, "set").FirstOrDefault(e => string.Equals(Attr(e, "attr"), "reporttype", StringComparison.OrdinalIgnoreCase));
			if (root.LocalName != "script" || info == null || type == null) return null;

			TableInfo table = new TableInfo(Path.GetFileNameWithoutExtension(file), Attr(type, "value"), Attr(info, "description"));
			table.IsReport = true;
			XmlElement script = Children(root, "script").FirstOrDefault();
			XmlElement call = script == null ? null : Children(script, "call").FirstOrDefault();
			List<XmlElement> outputs = call == null ? new List<XmlElement>() : Children(call, "set").ToList();
			foreach (XmlElement a in Children(info, "attr"))
			{
				string typeName = a.HasAttribute("type", XsNamespace) ? a.GetAttribute("type", XsNamespace) : "string";
				int index = table.Columns.Count;
				string path = index < outputs.Count ? ColumnValueName(Attr(outputs[index], "value")) : null;
				ColumnInfo column = new ColumnInfo(Attr(a, "name"), Attr(a, "name"))
				{
					DataType = ParseType(typeName), DataTypeCode = ParseTypeCode(typeName), DataTypeName = typeName,
					IsReadonly = Attr(a, "readonly") == "true", TableName = table.Name, Ordinal = index
				};
				column.SetExtraInfo("path", path ?? "ColumnValue" + (index + 1));
				table.Columns.Add(column);
			}
			foreach (XmlElement input in Children(info, "input").Where(e => e.HasAttribute("default")))
				table.ReportParameters.Add(new KeyValuePair<string, string>(Attr(input, "name"), Attr(input, "default")));
			if (script != null)
				foreach (XmlElement set in Children(script, "set").Where(e => (Attr(e, "attr") ?? "").StartsWith("_input.", StringComparison.OrdinalIgnoreCase)))
					table.ReportParameters.Add(new KeyValuePair<string, string>(Attr(set, "attr").Substring("_input.".Length), Attr(set, "value")));
			return table;
		}

		/// <summary>The child elements of the local name given.</summary>
		private static IEnumerable<XmlElement> Children(XmlElement parent, string localName)
		{
			return parent.ChildNodes.OfType<XmlElement>().Where(e => e.LocalName == localName);
		}

		/// <summary>The output a value such as "[ColumnValue3 | def()]" reads: ColumnValue3.</summary>
		private static string ColumnValueName(string value)
		{
			if (string.IsNullOrEmpty(value)) return null;
			string name = value.Trim().TrimStart('[').TrimEnd(']').Split('|')[0].Trim();
			return name.Length == 0 ? null : name;
		}

		internal static TableInfo FindTable(string name, string location)
		{
			return Tables(location).LastOrDefault(t => string.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase));
		}

		internal static List<SpInfo> Procedures()
		{
			List<SpInfo> list = new List<SpInfo>();
			foreach (XmlElement e in BuiltIn().Where(e => e.Name == "procedure"))
			{
				SpInfo proc = new SpInfo(Attr(e, "name"), Attr(e, "operation"), Attr(e, "description")) { Report = Attr(e, "report") };
				foreach (XmlElement p in e.ChildNodes.OfType<XmlElement>())
					proc.Parameters.Add(new SpParameterInfo(Attr(p, "name"), p.Name == "output")
					{
						DataType = ParseType(Attr(p, "type")), Required = Attr(p, "required") == "true", DefaultValue = Attr(p, "default"), ServiceName = Attr(p, "param")
					});
				list.Add(proc);
			}
			return list;
		}

		internal static SpInfo FindProcedure(string name)
		{
			return Procedures().FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));
		}

		private static string Folder(string location)
		{
			return string.IsNullOrEmpty(location) ? null : location.Replace('\\', Path.DirectorySeparatorChar);
		}
	}
}
