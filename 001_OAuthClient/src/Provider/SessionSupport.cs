// Types that the part's own OAuth, HTTP and callback classes (OAuthRequest, OAuthUtility,
// OAuthCallbackListener, OAuthMessages, JwtBuilder, HttpSession) and its report and data-service
// classes (QuickBooksReport, DataServiceConnector, IntuitResponseParser) call and that are missing
// from the part, written from those callers with only the members they use. Several classes are
// called through two or three naming layers (machine-renamed members such as StringHelper2.W(buffer, i)
// for a buffer's character); each name is given the meaning its uses show.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.Serialization.Json;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;
using System.Xml;

namespace OAuthClient
{
	// ---- errors

	/// <summary>An error with a code (the kind of error) and a message.</summary>
	class CacheException : Exception
	{
		public readonly string Code;
		public CacheException(string code, string message) : this(code, message, null) { }
		public CacheException(string code, string message, Exception inner) : base(message, inner) { Code = code; }
	}

	/// <summary>A failed operation: a message, or the exception that caused it.</summary>
	class OperationNotFoundException : Exception
	{
		public OperationNotFoundException(string message) : base(message) { }
		public OperationNotFoundException(Exception inner) : base(inner.Message, inner) { }
	}

	/// <summary>An error the service answered that may be retried; also the retry rule of the error scanner
	/// (the path and value that mark such an answer, how often and how long to wait).</summary>
	class QueryError : Exception
	{
		public readonly string Code;
		public string Path, Value, MatchMode = "EQUALS";
		public int MaxRetries = -1, WaitTime = -1;
		public QueryError(string code) : this(code, code) { }
		public QueryError(string code, string message) : base(message) { Code = code; }
		public void SetPath(string path) { Path = path; }
		public void SetValue(string value) { Value = value; }
		public void SetMaxRetries(int count) { MaxRetries = count; }
		public void SetWaitTime(int seconds) { WaitTime = seconds; }
		public void SetMatchMode(string mode) { MatchMode = mode; }
	}

	static class ErrorFactory
	{
		public static CacheException Create(string code, string message) { return new CacheException(code, message); }
	}

	/// <summary>The message table of a component: a translation of an English message for a language.</summary>
	abstract class MessageResourcesBase
	{
	}

	/// <summary>Formats a component's messages: in the language of the current culture when the component
	/// translates to it (Q is the language that its table holds), else in English.</summary>
	static class ResourceFormatter
	{
		public const string Q = "ja";

		private static string Text(OAuthMessages messages, string message)
		{
			return messages.Translate(CultureInfo.CurrentUICulture.TwoLetterISOLanguageName, message);
		}

		public static string g(OAuthMessages messages, string message, object[] args)
		{
			string text = Text(messages, message);
			return args == null || args.Length == 0 ? text : string.Format(CultureInfo.InvariantCulture, text, args);
		}

		public static CacheException F(OAuthMessages messages, string code, string message, object[] args)
		{
			return new CacheException(code, g(messages, message, args));
		}
	}

	// ---- collections

	/// <summary>A forward iterator over keys, called by three naming layers.</summary>
	class KeyIterator
	{
		private readonly IList keys;
		private int next;
		public KeyIterator(IEnumerable keys) { this.keys = new ArrayList(keys.Cast<object>().ToList()); }
		public bool HasNext() { return next < keys.Count; }
		public object Next() { return keys[next++]; }
		public bool cR() { return HasNext(); }
		public object cV() { return Next(); }
		private object current;
		public bool MoveNext() { if (!HasNext()) return false; current = Next(); return true; }
		public object Current() { return current; }
	}

	/// <summary>A list of strings or entries.</summary>
	partial class StringList : ArrayList
	{
	}

	/// <summary>A list called through several naming layers: Count()/Size()/GetCount() the count, Get/GetAt/ItemAt
	/// the item at an index, Last() the last item; InsertAt(index, item) and Insert(item, index) insert,
	/// Remove(index) removes at an index.</summary>
	partial class NodeList<T> : List<T>
	{
		public int GetCount() { return base.Count; }
		public new int Count() { return base.Count; }
		public int Size() { return base.Count; }
		public T GetAt(int index) { return this[index]; }
		public T Get(int index) { return this[index]; }
		public T ItemAt(int index) { return this[index]; }
		public T Last() { return this[base.Count - 1]; }
		public void SetAt(T value, int index) { this[index] = value; }
		public void InsertAt(int index, T item) { base.Insert(index, item); }
		public void Insert(T item, int index) { base.Insert(index, item); }
		public void Remove(int index) { RemoveAt(index); }
	}

	/// <summary>A list read by index: Count() the count, Get(i) the item at i.</summary>
	class ItemList<T> : List<T>
	{
		public new int Count() { return base.Count; }
		public T Get(int index) { return this[index]; }
	}

	/// <summary>A map that keeps the order in which keys were first put.</summary>
	class ProviderParameter
	{
		private readonly List<object> order = new List<object>();
		private readonly Dictionary<object, object> values = new Dictionary<object, object>();

		public void Put(object key, object value) { if (!values.ContainsKey(key)) order.Add(key); values[key] = value; }
		public void Add(object key, object value) { Put(key, value); }
		public object Get(object key) { object v; return values.TryGetValue(key, out v) ? v : null; }
		public bool ContainsKey(object key) { return values.ContainsKey(key); }
		public void Remove(object key) { if (values.Remove(key)) order.Remove(key); }
		public void Clear() { order.Clear(); values.Clear(); }
		public int GetCount() { return order.Count; }
		public int Size() { return order.Count; }
		public KeyIterator GetKeys() { return new KeyIterator(order); }
	}

	partial class CacheDictionary<K, V>
	{
		private readonly Dictionary<K, V> values = new Dictionary<K, V>();
		public void Put(K key, V value) { values[key] = value; }
		public V Get(K key) { V v; return values.TryGetValue(key, out v) ? v : default(V); }
		public bool ContainsKey(K key) { return values.ContainsKey(key); }
		public void Remove(K key) { values.Remove(key); }
		/// <summary>The keys (a copy: entries may be removed while iterating).</summary>
		public KeyIterator GetKeys() { return new KeyIterator(values.Keys.ToList()); }
	}

	/// <summary>Settings of a request by name (case-insensitive); a name may hold several values.</summary>
	partial class ResultRow
	{
		private readonly Dictionary<string, List<string>> values = new Dictionary<string, List<string>>(StringComparer.OrdinalIgnoreCase);

		public string GetValue(string name) { List<string> v; return values.TryGetValue(name, out v) && v.Count > 0 ? v[0] : null; }
		public int GetCount(string name) { List<string> v; return values.TryGetValue(name, out v) ? v.Count : 0; }
		public string GetValueAt(string name, int index) { List<string> v; return values.TryGetValue(name, out v) && index < v.Count ? v[index] : null; }
		/// <summary>Sets the single value of a setting.</summary>
		public void SetValue(string name, string value) { values[name] = new List<string> { value }; }
		public void Add(string name, string value) { List<string> v; if (!values.TryGetValue(name, out v)) values[name] = v = new List<string>(); v.Add(value); }
		public IEnumerable<string> Names() { return values.Keys; }
	}

	// ---- text helpers

	static partial class StringHelper
	{
		public static bool IsNullOrEmpty(string s) { return string.IsNullOrEmpty(s); }
		public static string DefaultIfNull(string s, string fallback) { return s ?? fallback; }
		public static string DefaultIfEmpty(string s, string fallback) { return string.IsNullOrEmpty(s) ? fallback : s; }
		public static bool EqualsIgnoreCase(string a, string b) { return string.Equals(a, b, StringComparison.OrdinalIgnoreCase); }
		public static string Format(string format, string[] args) { return string.Format(CultureInfo.InvariantCulture, format, args); }
		public static string Replace(string s, string from, string to) { return s.Replace(from, to); }
		public static string RegexReplace(string s, string pattern, string replacement) { return System.Text.RegularExpressions.Regex.Replace(s ?? "", pattern, replacement); }
		public static string[] Split(string s, string separator) { return (s ?? "").Split(new[] { separator }, StringSplitOptions.None); }
		public static string[] sM(string s, string separator) { return s == null ? null : Split(s, separator); }
		public static string[] sg(string s, char separator) { return s.Split(separator); }
		public static string[] SplitTrimmed(string s, bool dropEmpty, string separator)
		{
			return Split(s, separator).Select(p => p.Trim()).Where(p => !dropEmpty || p.Length > 0).ToArray();
		}
		public static string[] SplitLines(string s, bool dropEmpty, string separator, bool trim)
		{
			return Split(s, separator).Select(p => trim ? p.Trim() : p).Where(p => !dropEmpty || p.Length > 0).ToArray();
		}
		public static NodeList<string> ToList(string[] items) { NodeList<string> list = new NodeList<string>(); list.AddRange(items); return list; }
		public static bool ParseBool(string s, bool fallback) { bool b; return s != null && bool.TryParse(s.Trim(), out b) ? b : fallback; }
		public static bool IsEmpty(string s) { return string.IsNullOrEmpty(s); }
		/// <summary>The paths of a list (error paths) as a NodeList.</summary>
		public static NodeList<string> ToPathList(string[] items) { return ToList(items); }
		/// <summary>The parts of a path split at the separator, trimmed; empty parts dropped when dropEmpty.</summary>
		public static string[] SplitPath(string s, bool dropEmpty, string separator) { return SplitTrimmed(s, dropEmpty, separator); }
		public static string[] SplitChars(string s, bool dropEmpty, char separator) { return (s ?? "").Split(separator).Where(p => !dropEmpty || p.Length > 0).ToArray(); }
		/// <summary>An element's text without the surrounding whitespace of its layout.</summary>
		public static string TrimText(string s) { return (s ?? "").Trim(); }
		/// <summary>A value read from an answer, without surrounding whitespace ("" for none).</summary>
		public static string CleanValue(string s) { return (s ?? "").Trim(); }
		/// <summary>A title as a column name: each run of characters other than letters and digits becomes "_",
		/// none at either end ("Memo/Description" gives Memo_Description).</summary>
		public static string ToColumnName(string s) { return System.Text.RegularExpressions.Regex.Replace(s ?? "", "[^A-Za-z0-9]+", "_").Trim('_'); }
		/// <summary>A value as one segment of a URL's path.</summary>
		public static string FormatPathValue(string s) { return Uri.EscapeDataString(s ?? ""); }
		public static string XmlEncode(string s) { return System.Security.SecurityElement.Escape(s ?? ""); }
		public static bool ToBoolean(string s, bool fallback) { return ParseBool(s, fallback); }
		public static int ParseInt(string s, int fallback) { int i; return int.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, out i) ? i : fallback; }
		public static int ToInt32(string s, int fallback) { return ParseInt(s, fallback); }
		public static int ToInt(string s) { return int.Parse(s.Trim(), CultureInfo.InvariantCulture); }
		public static string GetMessage(Exception e) { return e.Message; }
		public static bool IsTestMode() { return false; }

		/// <summary>The certificate store type of a name (as the SSLClientCertType setting gives it); -1 when unknown.</summary>
		public static int ParseCertType(string name)
		{
			string[] names = { "USER", "MACHINE", "PFXFILE", "PFXBLOB", "JKSFILE", "JKSBLOB", "PEMKEY_FILE", "PEMKEY_BLOB", "PUBLIC_KEY_FILE", "PUBLIC_KEY_BLOB", "SSHPUBLIC_KEY_BLOB", "P7BFILE", "P7BBLOB", "SSHPUBLIC_KEY_FILE", "PPKFILE", "PPKBLOB", "XMLFILE", "XMLBLOB" };
			if (string.IsNullOrEmpty(name)) return 0;
			return Array.IndexOf(names, name.Trim().ToUpperInvariant());
		}

		// encodings
		public static byte[] GetBytes(string s, string charset) { return s == null ? null : Encoding.GetEncoding(charset).GetBytes(s); }
		public static string DecodeBytes(byte[] data, string charset) { return data == null ? null : Encoding.GetEncoding(charset).GetString(data); }
		public static string BytesToString(byte[] data) { return data == null ? null : Encoding.UTF8.GetString(data); }
		public static byte[] StringToBytes(string s) { return s == null ? null : Encoding.UTF8.GetBytes(s); }
		public static byte[] my(string s) { return Encoding.UTF8.GetBytes(s ?? ""); }
		public static string mg(byte[] data) { return Encoding.UTF8.GetString(data); }
		public static string Base64Encode(byte[] data) { return Convert.ToBase64String(data); }
		public static string mc(byte[] data) { return Convert.ToBase64String(data); }
		public static string mP(string s) { return Convert.ToBase64String(Encoding.UTF8.GetBytes(s)); }
		/// <summary>Base64url without padding, of text and of bytes (the parts of a JSON web token).</summary>
		public static string mi(string s) { return mH(Encoding.UTF8.GetBytes(s)); }
		public static string mH(byte[] data) { return Convert.ToBase64String(data).TrimEnd('=').Replace('+', '-').Replace('/', '_'); }
		/// <summary>A string as the content of a JSON string literal.</summary>
		public static string se(string s, bool unused)
		{
			StringBuilder sb = new StringBuilder();
			foreach (char c in s)
			{
				if (c == '"' || c == '\\') sb.Append('\\').Append(c);
				else if (c < ' ') sb.Append("\\u").Append(((int)c).ToString("x4"));
				else sb.Append(c);
			}
			return sb.ToString();
		}

		// URL encoding
		public static string UrlEncode(string s) { return OAuthUtility.UrlEncode(s ?? ""); }
		public static string sP(string s, bool strict) { return strict ? OAuthUtility.UrlEncode(s ?? "") : Uri.EscapeDataString(s ?? ""); }
		public static string UrlDecode(string s) { return s == null ? null : Uri.UnescapeDataString(s.Replace('+', ' ')); }
		public static string Unescape(string s) { return UrlDecode(s); }

		/// <summary>A fresh nonce: 32 hexadecimal characters from a cryptographic random source.</summary>
		public static string B()
		{
			byte[] b = new byte[16];
			using (RandomNumberGenerator r = RandomNumberGenerator.Create()) r.GetBytes(b);
			return string.Concat(b.Select(x => x.ToString("x2")));
		}

		// dates
		public static DateTime Now() { return DateTime.Now; }
		public static DateTime AddInterval(DateTime date, int seconds) { return date.AddSeconds(seconds); }
		public static int CompareDates(DateTime a, DateTime b) { return a.CompareTo(b); }

		// files
		public static byte[] ReadAllBytes(FileContentReader reader) { return reader.ReadAll(); }
		public static string ReadFile(string path) { return File.ReadAllText(path); }
		public static void WriteFile(string text, string path) { File.WriteAllText(path, text); }
		public static void DeleteFile(string path) { if (File.Exists(path)) File.Delete(path); }

		// settings and properties
		/// <summary>Copies the settings of a request context into a request's own settings.</summary>
		public static void Dv(ResultRow from, ResultRow to, bool replace)
		{
			if (from == null || to == null) return;
			foreach (string name in from.Names().ToList())
				if (replace || to.GetCount(name) == 0)
					for (int i = 0; i < from.GetCount(name); i++)
						if (i == 0) to.SetValue(name, from.GetValueAt(name, 0)); else to.Add(name, from.GetValueAt(name, i));
		}

		/// <summary>The properties whose names match a pattern "prefix*", by the rest of their names.</summary>
		public static ProviderParameter SelectByPattern(ProviderParameter properties, string pattern)
		{
			string prefix = pattern.TrimEnd('*');
			ProviderParameter selected = new ProviderParameter();
			KeyIterator keys = properties.GetKeys();
			while (keys.HasNext())
			{
				string key = (string)keys.Next();
				if (key.StartsWith(prefix, StringComparison.OrdinalIgnoreCase)) selected.Put(key.Substring(prefix.Length), properties.Get(key));
			}
			return selected;
		}
	}

	static partial class StringHelper2
	{
		/// <summary>Java-style substrings: from start, or from start up to (not including) end.</summary>
		public static string Substring(string s, int start) { return s.Substring(start); }
		public static string SubstringFrom(string s, int start) { return s.Substring(start); }
		public static string Substring(string s, int start, int end) { return s.Substring(start, end - start); }
		public static string[] Split(string s, string separator) { return StringHelper.Split(s, separator); }
		public static bool EqualsIgnoreCase(string a, string b) { return StringHelper.EqualsIgnoreCase(a, b); }
		/// <summary>The character of a buffer at an index, as text.</summary>
		public static string W(SchemaXmlBuilder buffer, int index) { return buffer.F(index).ToString(); }
	}

	static class NameComparer
	{
		/// <summary>Names compare equal whatever their case.</summary>
		public static bool AreEqual(string a, string b) { return string.Equals(a, b, StringComparison.OrdinalIgnoreCase); }
	}

	static partial class Timer2
	{
		public static void W(byte[] source, int sourceIndex, byte[] target, int targetIndex, int length) { Array.Copy(source, sourceIndex, target, targetIndex, length); }
	}

	// ---- files and logging

	partial class FileHelper
	{
		private readonly string path;
		public FileHelper(string path) { this.path = path; }
		public bool Exists() { return File.Exists(path); }
	}

	class FileContentReader
	{
		private readonly string path;
		public FileContentReader(string path) { this.path = path; }
		public byte[] ReadAll() { return File.ReadAllBytes(path); }
	}

	/// <summary>Appends timestamped lines to a log file, one writer per file.</summary>
	partial class LogWriter
	{
		private static readonly Dictionary<string, LogWriter> writers = new Dictionary<string, LogWriter>(StringComparer.OrdinalIgnoreCase);
		private readonly string path;
		private LogWriter(string path) { this.path = path; }

		public static LogWriter Get(string path)
		{
			lock (writers)
			{
				LogWriter w;
				if (!writers.TryGetValue(path, out w)) writers[path] = w = new LogWriter(path);
				return w;
			}
		}

		public void Write(int level, string text)
		{
			Emit(level, DateTime.Now.ToString("s", CultureInfo.InvariantCulture) + " [" + level + "] " + text);
		}
		public void Log(int level, string text) { Write(level, text); }
		public void WriteFormat(int level, string format, string[] args) { Write(level, string.Format(CultureInfo.InvariantCulture, format, args)); }
	}

	// ---- XML and JSON readers

	/// <summary>Reads an XML document by paths: "/" the document, "/a/b" elements by name, "[n]" or "a[n]" the
	/// n-th (child) element; then the current element's name, prefix, text, attributes and children.</summary>
	partial class ValueMap
	{
		protected XmlDocument doc;
		protected XmlNode current;
		private string path = "/";
		private readonly Dictionary<string, string> config = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

		public string Config(string setting)
		{
			int eq = setting.IndexOf('=');
			if (eq < 0) { string v; return config.TryGetValue(setting, out v) ? v : ""; }
			config[setting.Substring(0, eq)] = setting.Substring(eq + 1);
			return "";
		}

		public void SetInput(string text) { doc = new XmlDocument(); doc.LoadXml(text); SetXPath("/"); }
		public void SetXPath(string xpath)
		{
			XmlNode node = doc;
			foreach (string step in xpath.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries))
			{
				int bracket = step.IndexOf('[');
				string name = bracket < 0 ? step : step.Substring(0, bracket);
				int index = bracket < 0 ? 1 : int.Parse(step.Substring(bracket + 1, step.IndexOf(']') - bracket - 1), CultureInfo.InvariantCulture);
				List<XmlElement> matches = node.ChildNodes.OfType<XmlElement>().Where(e => name.Length == 0 || e.Name == name || e.LocalName == name).ToList();
				if (index < 1 || index > matches.Count) throw new OperationNotFoundException("No element at " + xpath + ".");
				node = matches[index - 1];
			}
			current = node;
			path = xpath.TrimEnd('/');
			if (path.Length == 0) path = "";
		}
		public string GetXPath() { return path.Length == 0 ? "/" : path; }

		private XmlElement Element { get { return current as XmlElement; } }
		public string GetElementName() { return Element == null ? "" : Element.LocalName; }
		public string GetPrefix() { return Element == null ? "" : Element.Prefix; }
		public int GetChildCount() { return current.ChildNodes.OfType<XmlElement>().Count(); }
		public string GetChildName(int i) { return current.ChildNodes.OfType<XmlElement>().ElementAt(i).LocalName; }
		public string GetChildText(int i) { return TextOf(current.ChildNodes.OfType<XmlElement>().ElementAt(i)); }
		public string GetText() { return TextOf(current); }
		private static string TextOf(XmlNode node) { return node.ChildNodes.OfType<XmlElement>().Any() ? "" : node.InnerText; }
		private List<XmlAttribute> Attributes() { return Element == null ? new List<XmlAttribute>() : Element.Attributes.OfType<XmlAttribute>().Where(a => a.Prefix != "xmlns" && a.Name != "xmlns").ToList(); }
		public int GetAttributeCount() { return Attributes().Count; }
		public string GetAttributeName(int i) { return Attributes()[i].LocalName; }
		public string GetAttributePrefix(int i) { return Attributes()[i].Prefix; }
		public string GetAttributeValue(int i) { return Attributes()[i].Value; }

		// the second naming layer: r() resets, H(bool) keeps whitespace,
		// H() counts the children, v(i) and z(i) give a child's name and text
		public void r() { doc = null; current = null; path = "/"; }
		public void H(bool preserveWhitespace) { config["PreserveWhitespace"] = preserveWhitespace ? "true" : "false"; }
		public int H() { return GetChildCount(); }
		public string v(int i) { return GetChildName(i); }
		public string z(int i) { return GetChildText(i); }

		// the event reader (IntuitResponseParser): SetHandler, SetValidate, SetNamespaces, then Parse(text) walks
		// the document and reports each element's start and end, its text and namespace declarations to the
		// handler; while a start or end is reported, GetAttribute, AttributeCount, GetAttributeName(i) and
		// GetAttributeValue(i) read that element's attributes
		private IResponseHandler handler;
		private bool validate, namespaces;

		public void SetHandler(IResponseHandler value) { handler = value; }
		/// <summary>Whether the document's DTD is read and the document checked against it.</summary>
		public void SetValidate(bool value) { validate = value; }
		/// <summary>Whether elements are reported by namespace and local name (else by their names as written).</summary>
		public void SetNamespaces(bool value) { namespaces = value; }

		public void Parse(string text)
		{
			XmlDocument document = new XmlDocument();
			document.PreserveWhitespace = Config("PreserveWhitespace") == "true";
			XmlReaderSettings settings = new XmlReaderSettings { DtdProcessing = validate ? DtdProcessing.Parse : DtdProcessing.Ignore, ValidationType = validate ? ValidationType.DTD : ValidationType.None };
			try
			{
				using (XmlReader reader = XmlReader.Create(new StringReader(text ?? ""), settings)) document.Load(reader);
			}
			catch (XmlException e)
			{
				handler.OnError(e.LineNumber, e.Message);
				throw new CacheException("xml", e.Message, e);
			}
			doc = document;
			Walk(document);
		}

		private void Walk(XmlNode node)
		{
			foreach (XmlNode child in node.ChildNodes)
			{
				switch (child.NodeType)
				{
					case XmlNodeType.Element:
						XmlElement e = (XmlElement)child;
						string uri = namespaces ? e.NamespaceURI : "", local = namespaces ? e.LocalName : e.Name;
						current = e;
						if (namespaces)
							foreach (XmlAttribute a in e.Attributes)
								if (a.Prefix == "xmlns" || a.Name == "xmlns") handler.OnNamespace(a.Prefix == "xmlns" ? a.LocalName : "", a.Value);
						handler.OnStartElement(uri, local, e.Name, GetAttributeCount() > 0);
						Walk(e);
						current = e;
						handler.OnEndElement(uri, local, e.Name, GetAttributeCount() > 0);
						break;
					case XmlNodeType.Text:
					case XmlNodeType.CDATA:
						handler.HandleText(child.Value);
						break;
					case XmlNodeType.Whitespace:
					case XmlNodeType.SignificantWhitespace:
						handler.OnWhitespace(child.Value);
						break;
				}
			}
		}

		/// <summary>The value of the element's attribute, "" when it has none of that name.</summary>
		public string GetAttribute(string name) { return Element == null ? "" : Element.GetAttribute(name); }
		public int AttributeCount() { return GetAttributeCount(); }
	}

	/// <summary>The handler of ValueMap's event reader: an element's start (namespace, local name, name as
	/// written, whether it has attributes) and end, text, whitespace kept by PreserveWhitespace, namespace
	/// declarations, and an error in the document (line, message).</summary>
	interface IResponseHandler
	{
		void OnStartElement(string uri, string localName, string qualifiedName, bool hasAttributes);
		void OnEndElement(string uri, string localName, string qualifiedName, bool hasAttributes);
		void HandleText(string text);
		void OnWhitespace(string text);
		void OnNamespace(string prefix, string uri);
		void OnError(int line, string message);
	}

	/// <summary>Reads a JSON document by the same paths as ValueMap: "/" is the top value; an object's
	/// properties and an array's items are its children.</summary>
	class QueryStringParser : ValueMap
	{
		public new void SetInput(string json)
		{
			using (XmlDictionaryReader reader = JsonReaderWriterFactory.CreateJsonReader(Encoding.UTF8.GetBytes(json), XmlDictionaryReaderQuotas.Max))
			{
				doc = new XmlDocument();
				doc.Load(reader);
			}
			SetXPath("/");
		}
		public new void SetXPath(string xpath) { base.SetXPath(xpath == "/" || xpath.Length == 0 ? "/[1]" : "/[1]" + (xpath.StartsWith("/") ? xpath : "/" + xpath)); }
		public new string GetXPath() { string p = base.GetXPath(); return p == "/[1]" ? "/" : p.Substring(3); }
		public new string GetElementName() { XmlElement e = current as XmlElement; return e == null || e == doc.DocumentElement || e.LocalName == "item" ? "" : (e.HasAttribute("item") ? e.GetAttribute("item") : e.LocalName); }

		// the second naming layer: c() resets, M(bool) keeps whitespace, q sets the input, s the path,
		// U() counts the children, B(i) and L(i) give a child's name and text
		public void c() { r(); }
		public void M(bool preserveWhitespace) { H(preserveWhitespace); }
		public void q(string json) { SetInput(json); }
		public void s(string xpath) { SetXPath(xpath); }
		public int U() { return GetChildCount(); }
		public string B(int i) { return GetChildName(i); }
		public string L(int i) { return GetChildText(i); }
	}

	/// <summary>The error text of a failed request: the messages and code that the error paths find in the
	/// answer ("/A/B/C" an element's text, "/A/B@attr" an attribute, by local names), else the transport's message.</summary>
	static class FaultParser
	{
		public static string BuildMessage(string response, string contentType, string defaultCode, string message,
			NodeList<string> messagePaths, NodeList<string> codePaths, NodeList<QueryError> retries)
		{
			string code = Code(response, codePaths) ?? defaultCode;
			List<string> messages = new List<string>();
			foreach (string path in messagePaths ?? new NodeList<string>())
				foreach (string text in Select(response, path))
					if (text.Length > 0 && !messages.Contains(text)) messages.Add(text);
			if (messages.Count == 0) return message;
			return string.Join(": ", messages);
		}

		/// <summary>The same as BuildMessage: "" when no message path finds a message and the message given is "".</summary>
		public static string GetErrorMessage(string response, string contentType, string defaultCode, string message,
			NodeList<string> messagePaths, NodeList<string> codePaths, NodeList<QueryError> retries)
		{
			return BuildMessage(response, contentType, defaultCode, message, messagePaths, codePaths, retries);
		}

		/// <summary>The first code at the code paths, or null.</summary>
		public static string Code(string response, IEnumerable<string> codePaths)
		{
			return (codePaths ?? new string[0]).SelectMany(p => Select(response, p)).FirstOrDefault(t => t.Length > 0);
		}

		public static IEnumerable<string> Select(string response, string path)
		{
			XmlDocument doc = new XmlDocument();
			try { doc.LoadXml(response ?? ""); }
			catch (XmlException) { return new string[0]; }
			string attribute = path.Contains("@") ? path.Substring(path.IndexOf('@') + 1) : null;
			string[] steps = (attribute == null ? path : path.Substring(0, path.IndexOf('@'))).Trim('/').Split('/');
			IEnumerable<XmlElement> level = doc.DocumentElement.LocalName == steps[0] ? new[] { doc.DocumentElement } : new XmlElement[0];
			foreach (string step in steps.Skip(1))
				level = level.SelectMany(e => e.ChildNodes.OfType<XmlElement>().Where(c => c.LocalName == step)).ToList();
			return level.Select(e => attribute == null ? e.InnerText : e.GetAttribute(attribute)).ToList();
		}
	}
}

namespace OAuthClient
{
	/// <summary>The readable naming layer of the buffer (Append, GetLength) and o(start, end), which removes a range.</summary>
	partial class SchemaXmlBuilder
	{
		public SchemaXmlBuilder Append(object value) { return Append(Convert.ToString(value, CultureInfo.InvariantCulture)); }
		public int GetLength() { return Length(); }
		public void o(int start, int end) { string all = ToString(); SetLength(0); Append(all.Remove(start, end - start)); }
	}
}
