// Written for 004 (missing from the first commit): reads a part's XML element by element for the namespace
// definitions' Read* methods, giving each element's attributes and text.
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using Infragistics.Documents.Core.Packaging;

namespace Infragistics.Documents.OfficeOpenXml.Core.PartManagers
{
    /// <summary>An attribute of the current element: its qualified name and text.</summary>
    internal struct AttributeValue
    {
        public AttributeValue(QualifiedNameInfo attributeName, string value) { AttributeName = attributeName; Value = value; }
        public QualifiedNameInfo AttributeName { get; }
        public string Value { get; }
    }

    internal sealed class XmlReadManager
    {
        private readonly XmlReader _reader;
        private readonly DocumentManager _document;
        private readonly List<AttributeValue> _attributes = new List<AttributeValue>();
        private bool _pendingElement; // the reader already stands on the next element (the first child of the last one)

        public XmlReadManager(DocumentManager document, Stream input)
        {
            _document = document;
            _reader = XmlReader.Create(input, new XmlReaderSettings { IgnoreComments = true, IgnoreProcessingInstructions = true, CloseInput = false });
        }

        /// <summary>The current element's name.</summary>
        public QualifiedNameInfo CurrentElementName { get; private set; }

        /// <summary>The current element's attributes (namespace declarations excluded).</summary>
        public IEnumerable<AttributeValue> CurrentElementAttributes => _attributes;

        /// <summary>The text directly inside the current element; null for an element with children.</summary>
        public string CurrentElementValue { get; private set; }

        /// <summary>
        /// Moves to the next element in document order, reading its attributes and (for a simple element) its text.
        /// Returns false at the end of the part.
        /// </summary>
        public bool ReadNextElement()
        {
            while (_pendingElement || _reader.Read())
            {
                _pendingElement = false;
                if (_reader.NodeType != XmlNodeType.Element) continue;
                CurrentElementName = new QualifiedNameInfo(_reader.Prefix, _reader.NamespaceURI, _reader.LocalName);
                _attributes.Clear();
                bool empty = _reader.IsEmptyElement;
                if (_reader.MoveToFirstAttribute())
                {
                    do
                    {
                        if (_reader.NamespaceURI == "http://www.w3.org/2000/xmlns/") continue;
                        _attributes.Add(new AttributeValue(new QualifiedNameInfo(_reader.Prefix, _reader.NamespaceURI, _reader.LocalName), _reader.Value));
                    } while (_reader.MoveToNextAttribute());
                    _reader.MoveToElement();
                }
                CurrentElementValue = empty ? "" : null;
                if (!empty)
                {
                    // Text up to the first child element or the end tag; a child element leaves the value null.
                    _reader.Read();
                    string text = "";
                    while (_reader.NodeType == XmlNodeType.Text || _reader.NodeType == XmlNodeType.Whitespace || _reader.NodeType == XmlNodeType.SignificantWhitespace || _reader.NodeType == XmlNodeType.CDATA)
                    {
                        text += _reader.Value;
                        _reader.Read();
                    }
                    if (_reader.NodeType == XmlNodeType.EndElement) CurrentElementValue = text;
                    else if (_reader.NodeType == XmlNodeType.Element) { CurrentElementValue = null; _pendingElement = true; }
                }
                return true;
            }
            return false;
        }

        /// <summary>The full name (strict namespace URI and local name) of a "prefix:local" text, resolved in the current element's scope.</summary>
        public string ResolveRawEntityName(string rawName)
        {
            if (rawName == null) throw new ArgumentNullException(nameof(rawName));
            int colon = rawName.IndexOf(':');
            string prefix = colon < 0 ? "" : rawName.Substring(0, colon);
            string local = colon < 0 ? rawName : rawName.Substring(colon + 1);
            string ns = _reader.LookupNamespace(prefix) ?? throw new XmlException("The prefix '" + prefix + "' is not declared.");
            return new QualifiedNameInfo(prefix, ns, local).GetStrictQualifiedName(_document);
        }
    }
}
