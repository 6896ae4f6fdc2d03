// Written for 004 (missing from the first commit): the part manager the namespace definitions read and write
// through, and the document manager that knows the document's conformance and its namespaces.
using System;
using System.Collections.Generic;
using System.IO;
using Infragistics.Documents.OfficeOpenXml.Core.NamespaceDefinitions;

namespace Infragistics.Documents.OfficeOpenXml.Core.PartManagers
{
    /// <summary>The document a part belongs to: its conformance class and the XML namespaces its parts use.</summary>
    internal sealed class DocumentManager
    {
        private static readonly XmlNamespaceDefinitionBase[] KnownNamespaces =
        {
            CoreProperties.Instance, DcElements.Instance, DcTerms.Instance, DcDcmiType.Instance,
            XmlSchemaInstance.Instance, XmlNamespace.Instance, OfficeDocumentExtendedProperties.Instance,
            OfficeDocumentDocPropsVTypes.Instance, OfficeDocumentRelationships.Instance,
        };

        public DocumentManager(ST_ConformanceClass conformance = ST_ConformanceClass.transitional)
        {
            Conformance = conformance;
        }

        public ST_ConformanceClass Conformance { get; }

        /// <summary>The known namespace whose strict or transitional URI is the given URI, or null.</summary>
        internal static XmlNamespaceDefinitionBase FindNamespace(string namespaceUri)
        {
            foreach (var ns in KnownNamespaces)
                if (ns.GetNamespaceUri(ST_ConformanceClass.strict) == namespaceUri || ns.GetNamespaceUri(ST_ConformanceClass.transitional) == namespaceUri)
                    return ns;
            return null;
        }

        internal static string ToStrictNamespaceUri(string namespaceUri)
        {
            var ns = FindNamespace(namespaceUri);
            return ns == null ? namespaceUri : ns.GetNamespaceUri(ST_ConformanceClass.strict);
        }

        /// <summary>
        /// Splits a full name (namespace URI, slash, local name; keyed by either conformance's URI) into the namespace
        /// definition and local name. The longest matching known URI wins; an unknown namespace splits at the last slash.
        /// </summary>
        internal static void SplitFullName(string fullName, out XmlNamespaceDefinitionBase definition, out string namespaceUri, out string localName)
        {
            definition = null;
            string best = null;
            foreach (var ns in KnownNamespaces)
                foreach (ST_ConformanceClass c in new[] { ST_ConformanceClass.strict, ST_ConformanceClass.transitional })
                {
                    string uri = ns.GetNamespaceUri(c);
                    string stem = uri.EndsWith("/") ? uri : uri + "/";
                    if (fullName.StartsWith(stem, StringComparison.Ordinal) && fullName.Length > stem.Length && (best == null || stem.Length > best.Length))
                    {
                        best = stem;
                        definition = ns;
                    }
                }
            if (definition != null)
            {
                namespaceUri = null;
                localName = fullName.Substring(best.Length);
                return;
            }
            int slash = fullName.LastIndexOf('/');
            namespaceUri = slash < 0 ? "" : fullName.Substring(0, slash);
            localName = fullName.Substring(slash + 1);
        }
    }

    /// <summary>
    /// One part of a package being written or read: the namespace definitions write its elements through
    /// XmlWriteManager (or read them through XmlReadManager) and take the conformance from DocumentManager.
    /// </summary>
    internal class XmlPartManagerBase : IDisposable
    {
        /// <summary>A part manager that writes the part's XML to the stream.</summary>
        public XmlPartManagerBase(DocumentManager documentManager, Stream output)
        {
            DocumentManager = documentManager ?? throw new ArgumentNullException(nameof(documentManager));
            XmlWriteManager = new XmlWriteManager(documentManager, output);
        }

        /// <summary>A part manager that reads the part's XML from the stream.</summary>
        public XmlPartManagerBase(DocumentManager documentManager, XmlReadManager readManager)
        {
            DocumentManager = documentManager ?? throw new ArgumentNullException(nameof(documentManager));
            XmlReadManager = readManager ?? throw new ArgumentNullException(nameof(readManager));
        }

        public DocumentManager DocumentManager { get; }
        public XmlWriteManager XmlWriteManager { get; }
        public XmlReadManager XmlReadManager { get; }

        /// <summary>Closes every open element and flushes the part.</summary>
        public void Dispose() => XmlWriteManager?.Close();
    }
}
