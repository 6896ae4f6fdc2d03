// Written for 004 (missing from the first commit): a prefixed XML name with its namespace.
using Infragistics.Documents.OfficeOpenXml.Core.PartManagers;

namespace Infragistics.Documents.Core.Packaging
{
    internal sealed class QualifiedNameInfo
    {
        public QualifiedNameInfo(string prefix, string namespaceUri, string localName)
        {
            Prefix = prefix ?? "";
            NamespaceUri = namespaceUri ?? "";
            LocalName = localName;
        }

        public string Prefix { get; }
        public string NamespaceUri { get; }
        public string LocalName { get; }

        /// <summary>
        /// The full name keyed the way the namespace definitions name elements and attributes: the strict-conformance
        /// URI of the namespace, a slash unless the URI ends with one, and the local name.
        /// </summary>
        public string GetStrictQualifiedName(DocumentManager documentManager)
        {
            string ns = DocumentManager.ToStrictNamespaceUri(NamespaceUri);
            if (ns.Length == 0) return LocalName;
            return ns.EndsWith("/") ? ns + LocalName : ns + "/" + LocalName;
        }

        /// <summary>The name as written in XML text: prefix:local, or local alone when there is no prefix.</summary>
        public override string ToString() => Prefix.Length == 0 ? LocalName : Prefix + ":" + LocalName;
    }
}
