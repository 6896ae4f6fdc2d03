// Reads the table and procedure definitions: the files under Definitions/ (embedded in the
// assembly), and the report tables that CreateTransactionListReport writes to Location.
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
		private static readonly Dictionary<string, XmlDocument> memoryReports = new Dictionary<string, XmlDocument>(StringComparer.OrdinalIgnoreCase);

		private static List<XmlElement> BuiltIn()
		{
			lock (memoryReports)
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

		/// <summary>The built-in tables and the report tables saved in location (or in memory).</summary>
		internal static List<TableInfo> Tables(string location)
		{
			List<TableInfo> tables = BuiltIn().Where(e => e.Name == "table").Select(ReadTable).ToList();
			lock (memoryReports) tables.AddRange(memoryReports.Values.Select(d => ReadTable(d.DocumentElement)));
			string folder = Folder(location);
			if (folder != null && Directory.Exists(folder))
				foreach (string file in Directory.GetFiles(folder, "*.xml"))
				{
					XmlDocument doc = new XmlDocument();
					try { doc.Load(file); } catch (XmlException) { continue; }
					if (doc.DocumentElement.Name == "table" && doc.DocumentElement.HasAttribute("report")) tables.Add(ReadTable(doc.DocumentElement));
				}
			return tables;
		}

		internal static TableInfo FindTable(string name, string location)
		{
			// A report saved in Location wins over one kept in memory, as it is the newer when both exist.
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

		/// <summary>Saves a report table; returns the file written, or null when it is kept in memory.</summary>
		internal static string SaveReport(string location, string name, XmlDocument doc)
		{
			string folder = Folder(location);
			if (folder == null)
			{
				lock (memoryReports) memoryReports[name] = doc;
				return null;
			}
			Directory.CreateDirectory(folder);
			string file = Path.Combine(folder, name + ".xml");
			doc.Save(file);
			lock (memoryReports) memoryReports.Remove(name);
			return file;
		}
	}
}
