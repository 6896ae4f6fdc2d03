// The readers of a query's answer that the part's PushHandler feeds while HttpSession receives it, missing
// from the part and written from PushHandler's calls: ByteBuffer (the bytes received so far),
// QueryResponseParser (pushes each entity at the row path as a row of outputs named by the flattened path,
// as IntuitResponseParser names its nodes: Line/Amount is Line_Amount, an attribute name of EntityRef is
// EntityRef_name) and ReportPusher (pushes the values that given paths name in the whole answer, for COUNT
// queries and whole-response answers).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;

namespace OAuthClient
{
	/// <summary>A growing buffer of bytes.</summary>
	class ByteBuffer
	{
		private readonly MemoryStream data = new MemoryStream();

		public void Write(byte[] bytes) { if (bytes != null) data.Write(bytes, 0, bytes.Length); }
		public byte[] ToArray() { return data.ToArray(); }
	}

	/// <summary>Reads the elements at a path of an XML document that may not have arrived whole: each read
	/// starts again from the first byte and hands over only the elements complete now and not handed over
	/// before. The service's fault document (Fault under the root) raises its error.</summary>
	class ElementReader
	{
		private readonly string rowPath;
		private int done;

		public ElementReader(string rowPath) { this.rowPath = rowPath; }

		/// <param name="final">The document is whole: an XML error is an error, not a part still to come.</param>
		public void Read(byte[] data, bool final, Action<XElement> take)
		{
			string faultPath = "/" + rowPath.Trim('/').Split('/')[0] + "/Fault";
			List<string> path = new List<string>();
			int seen = 0;
			XmlReaderSettings settings = new XmlReaderSettings { IgnoreComments = true, IgnoreProcessingInstructions = true, DtdProcessing = DtdProcessing.Prohibit };
			try
			{
				using (XmlReader reader = XmlReader.Create(new MemoryStream(data ?? new byte[0]), settings))
				{
					reader.MoveToContent();
					while (!reader.EOF)
					{
						if (reader.NodeType == XmlNodeType.EndElement) { path.RemoveAt(path.Count - 1); reader.Read(); continue; }
						if (reader.NodeType != XmlNodeType.Element) { reader.Read(); continue; }
						string here = "/" + string.Concat(path.Select(p => p + "/")) + reader.LocalName;
						if (here == rowPath)
						{
							if (++seen <= done) { reader.Skip(); continue; }
							XElement row = (XElement)XNode.ReadFrom(reader);
							done++;
							take(row);
						}
						else if (here == faultPath) throw Fault((XElement)XNode.ReadFrom(reader));
						else if (rowPath.StartsWith(here + "/") && !reader.IsEmptyElement) { path.Add(reader.LocalName); reader.Read(); }
						else reader.Skip();
					}
				}
			}
			catch (XmlException e)
			{
				if (final) throw new CacheException("xml", e.Message);
			}
		}

		/// <summary>The service's fault: the first error's code and its message and detail.</summary>
		private static CacheException Fault(XElement fault)
		{
			XElement error = fault.Elements().FirstOrDefault(e => e.Name.LocalName == "Error");
			string code = error == null ? "500" : (string)error.Attribute("code") ?? "500";
			string message = error == null ? fault.Value : string.Join(": ", error.Elements().Where(e => e.Value.Length > 0).Select(e => e.Value));
			return new CacheException(code, message);
		}
	}

	/// <summary>Pushes the entities of a query's answer (the elements entityName under rootPath) into the
	/// context, one row each; a row's outputs are the entity's values named by their flattened path, an element
	/// repeated giving more values under one name. With a target row (pushonaggregate) a row is pushed for each
	/// of the entity's elements of that name instead, with the entity's other values; a detail type (linekey)
	/// keeps only the target rows whose DetailType is that type.</summary>
	partial class QueryResponseParser
	{
		private readonly IRequestContext context;
		private ElementReader reader;
		private string targetRow = "", detailType = "";
		private byte[] received;

		public QueryResponseParser(IRequestContext context) { this.context = context; }

		public void SetEntity(string rootPath, string entityName) { reader = new ElementReader(rootPath + "/" + entityName); }
		public void SetTargetRow(string name) { targetRow = name; }
		public void SetDetailType(string type) { detailType = type; }

		/// <summary>Pushes the entities complete in the bytes received so far. A fault of the service is kept
		/// in the context's property faultcode and raised.</summary>
		public void Process(byte[] data)
		{
			received = data;
			Read(false);
		}

		/// <summary>Pushes the rest; the answer must be whole.</summary>
		public void Finish() { Read(true); }

		private void Read(bool final)
		{
			try { reader.Read(received, final, Push); }
			catch (CacheException e)
			{
				if (e.Code != "xml") context.SetProperty("faultcode", e.Code);
				throw;
			}
		}

		private void Push(XElement entity)
		{
			if (string.IsNullOrEmpty(targetRow))
			{
				Write(entity, "", null);
				context.Push();
				return;
			}
			foreach (XElement target in entity.Elements().Where(e => e.Name.LocalName == targetRow).ToList())
			{
				if (!string.IsNullOrEmpty(detailType) && (string)target.Elements().FirstOrDefault(e => e.Name.LocalName == "DetailType") != detailType) continue;
				Write(entity, "", targetRow);
				Write(target, targetRow + "_", null);
				context.Push();
			}
		}

		/// <summary>Sets the element's attributes and its children's values under the prefix, leaving out the
		/// children named skip.</summary>
		private void Write(XElement element, string prefix, string skip)
		{
			foreach (XAttribute attribute in element.Attributes().Where(a => !a.IsNamespaceDeclaration))
				context.SetOutput(prefix + attribute.Name.LocalName + "#", attribute.Value);
			foreach (XElement child in element.Elements())
			{
				string name = prefix + child.Name.LocalName;
				if (child.Name.LocalName == skip) continue;
				if (!child.HasElements) context.SetOutput(name + "#", child.Value);
				Write(child, name + "_", null);
			}
		}
	}

	/// <summary>Pushes the values that paths name in the whole answer (COUNT queries, whole-response answers):
	/// a row for each element at the row path (ModeRows), its outputs the columns given to Open (path:
	/// "A/B" an element's text, "A/B@c" an attribute) and the aggregates given to SetOptions (path: an
	/// element whose XML is the value). Streaming reads the rows as the answer arrives, else at Close;
	/// buffering holds the rows and pushes them at Close.</summary>
	class ReportPusher
	{
		public const int ModeRows = 1;

		private readonly IRequestContext context;
		private bool buffering, streaming;
		private ProviderParameter columns = new ProviderParameter(), aggregates = new ProviderParameter();
		private string rowPath;
		private bool absolutePaths;
		private ElementReader reader;
		private byte[] received;
		private readonly List<KeyValuePair<string, string>[]> held = new List<KeyValuePair<string, string>[]>();

		public ReportPusher(IRequestContext context) { this.context = context; }

		public void SetBuffering(bool value) { buffering = value; }
		public void SetStreaming(bool value) { streaming = value; }

		public void SetMode(int mode)
		{
			if (mode != ModeRows) throw new NotSupportedException("Only rows are pushed.");
		}

		public void SetOptions(ProviderParameter aggregateColumns) { aggregates = aggregateColumns ?? new ProviderParameter(); }

		/// <param name="absolute">The paths start at the answer's root (else at the row element).</param>
		public void Open(ProviderParameter columnPaths, string rowElementPath, bool absolute)
		{
			columns = columnPaths ?? new ProviderParameter();
			rowPath = rowElementPath;
			absolutePaths = absolute;
			reader = new ElementReader(rowPath);
		}

		/// <summary>The bytes received so far.</summary>
		public void Write(byte[] data)
		{
			received = data;
			if (streaming) reader.Read(received, false, Row);
		}

		public void Close()
		{
			reader.Read(received, true, Row);
			foreach (KeyValuePair<string, string>[] row in held) Push(row);
			held.Clear();
		}

		private void Row(XElement element)
		{
			List<KeyValuePair<string, string>> values = new List<KeyValuePair<string, string>>();
			foreach (KeyValuePair<string, bool> path in Paths())
			{
				XObject found = Find(element, path.Key);
				if (found == null) continue;
				string value = found is XAttribute ? ((XAttribute)found).Value : path.Value ? string.Concat(((XElement)found).Nodes()) : ((XElement)found).Value;
				values.Add(new KeyValuePair<string, string>((string)(path.Value ? aggregates : columns).Get(path.Key), value));
			}
			if (buffering) held.Add(values.ToArray());
			else Push(values.ToArray());
		}

		/// <summary>The column paths (false) and the aggregate paths (true).</summary>
		private IEnumerable<KeyValuePair<string, bool>> Paths()
		{
			KeyIterator keys = columns.GetKeys();
			while (keys.HasNext()) yield return new KeyValuePair<string, bool>((string)keys.Next(), false);
			keys = aggregates.GetKeys();
			while (keys.HasNext()) yield return new KeyValuePair<string, bool>((string)keys.Next(), true);
		}

		/// <summary>The element or attribute a path names from the row element.</summary>
		private XObject Find(XElement row, string path)
		{
			string attribute = path.Contains("@") ? path.Substring(path.IndexOf('@') + 1) : null;
			string elementPath = attribute == null ? path : path.Substring(0, path.IndexOf('@'));
			if (absolutePaths)
			{
				if (elementPath != rowPath && !elementPath.StartsWith(rowPath + "/")) return null;
				elementPath = elementPath.Substring(rowPath.Length);
			}
			XElement element = row;
			foreach (string step in elementPath.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries))
			{
				element = element.Elements().FirstOrDefault(e => e.Name.LocalName == step);
				if (element == null) return null;
			}
			return attribute == null ? (XObject)element : element.Attribute(attribute);
		}

		private void Push(KeyValuePair<string, string>[] row)
		{
			foreach (KeyValuePair<string, string> value in row) context.SetOutput(value.Key, value.Value);
			context.Push();
		}
	}
}
