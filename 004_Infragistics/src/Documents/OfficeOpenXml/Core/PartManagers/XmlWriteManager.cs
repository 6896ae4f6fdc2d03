// Written for 004 (missing from the first commit): writes a part's XML from the full names the namespace
// definitions use. An element opened by WriteStartElement is closed by WriteValue (simple elements) or by
// WriteEndElement (elements with children); Close ends all that are open.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;
using Infragistics.Documents.OfficeOpenXml.Core.NamespaceDefinitions;

namespace Infragistics.Documents.OfficeOpenXml.Core.PartManagers
{
    internal sealed class XmlWriteManager
    {
        private readonly DocumentManager _document;
        private readonly XmlWriter _writer;
        private readonly Stack<Dictionary<string, string>> _scopes = new Stack<Dictionary<string, string>>(); // prefix -> uri
        private int _openElements;

        // The start tag being built: it is written once its attributes and namespace declarations are known.
        private string _pendingPrefix, _pendingLocal, _pendingNs;
        private readonly List<KeyValuePair<string, string>> _pendingDeclarations = new List<KeyValuePair<string, string>>();
        private readonly List<Tuple<string, string, string, string>> _pendingAttributes = new List<Tuple<string, string, string, string>>();
        private readonly List<string> _pendingIgnorable = new List<string>();
        private bool _hasPending;

        public XmlWriteManager(DocumentManager document, Stream output)
        {
            _document = document;
            _writer = XmlWriter.Create(output, new XmlWriterSettings { Encoding = new UTF8Encoding(false), CloseOutput = false });
            _writer.WriteStartDocument(true);
            _scopes.Push(new Dictionary<string, string>());
        }

        public void WriteStartElement(string fullName) => WriteStartElement(fullName, null);

        /// <summary>Opens an element; a null prefix takes the namespace's own prefix, or the default namespace if it has none.</summary>
        public void WriteStartElement(string fullName, string prefix)
        {
            FlushPending();
            Resolve(fullName, prefix, out _pendingPrefix, out _pendingNs, out _pendingLocal);
            _hasPending = true;
            _scopes.Push(new Dictionary<string, string>(_scopes.Peek()));
            _scopes.Peek()[_pendingPrefix] = _pendingNs;
            _openElements++;
        }

        /// <summary>Writes an attribute of the open element; a null value writes none.</summary>
        public void WriteAttribute(string fullName, string value)
        {
            if (!_hasPending) throw new InvalidOperationException("No start tag is open for attribute " + fullName + ".");
            if (value == null) return;
            string prefix, ns, local;
            if (fullName.IndexOf('/') < 0) { prefix = ""; ns = ""; local = fullName; }
            else Resolve(fullName, null, out prefix, out ns, out local);
            _pendingAttributes.Add(Tuple.Create(prefix, local, ns, value));
        }

        /// <summary>Declares the namespace (with its prefix, or as the default one) on the open element; an ignorable one is also listed in mc:Ignorable.</summary>
        public void WriteNamespaceDeclaration(XmlNamespaceDefinitionBase ns, bool isIgnorable = false)
        {
            if (!_hasPending) throw new InvalidOperationException("No start tag is open for a namespace declaration.");
            string prefix = ns.NamespacePrefix ?? "";
            string uri = ns.GetNamespaceUri(_document.Conformance);
            _pendingDeclarations.Add(new KeyValuePair<string, string>(prefix, uri));
            _scopes.Peek()[prefix] = uri;
            if (isIgnorable && prefix.Length > 0) _pendingIgnorable.Add(prefix);
        }

        /// <summary>Writes the text of the open element and closes it.</summary>
        public void WriteValue(string value)
        {
            FlushPending();
            if (!string.IsNullOrEmpty(value)) _writer.WriteString(value);
            WriteEndElement();
        }

        /// <summary>Closes the innermost open element.</summary>
        public void WriteEndElement()
        {
            FlushPending();
            if (_openElements == 0) throw new InvalidOperationException("No element is open.");
            _writer.WriteFullEndElement();
            _scopes.Pop();
            _openElements--;
        }

        /// <summary>Closes all open elements and flushes the part to its stream.</summary>
        public void Close()
        {
            while (_openElements > 0) WriteEndElement();
            _writer.WriteEndDocument();
            _writer.Flush();
        }

        private void Resolve(string fullName, string prefix, out string outPrefix, out string ns, out string local)
        {
            DocumentManager.SplitFullName(fullName, out var definition, out var rawNs, out local);
            if (definition != null)
            {
                ns = definition.GetNamespaceUri(_document.Conformance);
                outPrefix = prefix ?? definition.NamespacePrefix ?? "";
            }
            else
            {
                ns = rawNs;
                outPrefix = prefix ?? LookupPrefix(ns) ?? "";
            }
        }

        private string LookupPrefix(string ns)
        {
            foreach (var kv in _scopes.Peek()) if (kv.Value == ns) return kv.Key;
            return null;
        }

        private void FlushPending()
        {
            if (!_hasPending) return;
            _hasPending = false;
            _writer.WriteStartElement(_pendingPrefix, _pendingLocal, _pendingNs);
            foreach (var d in _pendingDeclarations)
            {
                if (d.Key == _pendingPrefix && d.Value == _pendingNs) continue; // the element's own, already declared
                if (d.Key.Length == 0) _writer.WriteAttributeString("xmlns", d.Value);
                else _writer.WriteAttributeString("xmlns", d.Key, "http://www.w3.org/2000/xmlns/", d.Value);
            }
            if (_pendingIgnorable.Count > 0)
            {
                const string mc = "http://schemas.openxmlformats.org/markup-compatibility/2006";
                _writer.WriteAttributeString("xmlns", "mc", "http://www.w3.org/2000/xmlns/", mc);
                _writer.WriteAttributeString("mc", "Ignorable", mc, string.Join(" ", _pendingIgnorable));
            }
            foreach (var a in _pendingAttributes)
            {
                if (a.Item3.Length == 0) _writer.WriteAttributeString(a.Item2, a.Item4);
                else _writer.WriteAttributeString(a.Item1, a.Item2, a.Item3, a.Item4);
            }
            _pendingDeclarations.Clear();
            _pendingAttributes.Clear();
            _pendingIgnorable.Clear();
        }
    }
}
