// Written for 004 (missing from the first commit): the namespace definitions its files name beside their own:
// dcterms (with the created/modified dates of the core properties), xsi, xml and the docPropsVTypes vectors.
using System.Globalization;
using Infragistics.Documents.OfficeOpenXml.Core.PartManagers;

namespace Infragistics.Documents.OfficeOpenXml.Core.NamespaceDefinitions
{
    /// <summary>
    /// Declares the dcterms namespace, whose URI is the same under both conformance classes, and
    /// writes and reads the core properties' created and modified dates through the base class's
    /// date-time helpers.
    /// </summary>
    internal sealed class DcTerms : XmlNamespaceDefinitionBase
    {
        /// <summary>
        /// The private constructor makes this the only instance; DocumentManager lists it among its
        /// known namespaces.
        /// </summary>
        public static readonly DcTerms Instance = new DcTerms();
        private const string Namespace = @"http://purl.org/dc/terms/";
        private const string _NamespacePrefix = @"dcterms";

        public const string created = Namespace + "created";
        public const string modified = Namespace + "modified";

        private DcTerms() { }

        public override string GetNamespaceUri(ST_ConformanceClass conformance) => Namespace;
        public override string NamespacePrefix => _NamespacePrefix;

        /// <summary>dcterms:created, typed xsi:type="dcterms:W3CDTF".</summary>
        public static void WriteCreatedElement(XmlPartManagerBase partManager, System.DateTime value) => WriteXmlDateTimeElement(partManager, created, _NamespacePrefix, value);
        public static void WriteModifiedElement(XmlPartManagerBase partManager, System.DateTime value) => WriteXmlDateTimeElement(partManager, modified, _NamespacePrefix, value);
        /// <summary>
        /// The read methods take the same full names as the write ones.
        /// </summary>
        public static void ReadCreatedElement(XmlPartManagerBase partManager, out System.DateTime value) => ReadXmlDateTimeElement(partManager, created, out value);
        public static void ReadModifiedElement(XmlPartManagerBase partManager, out System.DateTime value) => ReadXmlDateTimeElement(partManager, modified, out value);
    }

    /// <summary>
    /// Declares only the xsi URI and prefix, the same under both conformance classes; it has no
    /// element helpers.
    /// </summary>
    internal sealed class XmlSchemaInstance : XmlNamespaceDefinitionBase
    {
        public static readonly XmlSchemaInstance Instance = new XmlSchemaInstance();
        private XmlSchemaInstance() { }
        public override string GetNamespaceUri(ST_ConformanceClass conformance) => "http://www.w3.org/2001/XMLSchema-instance";
        public override string NamespacePrefix => "xsi";
    }

    /// <summary>The xml namespace (always bound to the prefix xml; never declared).</summary>
    internal sealed class XmlNamespace : XmlNamespaceDefinitionBase
    {
        public static readonly XmlNamespace Instance = new XmlNamespace();
        /// <summary>
        /// The URI has no trailing slash, so a slash joins it to the local name, as in
        /// GetStrictQualifiedName.
        /// </summary>
        public const string space = "http://www.w3.org/XML/1998/namespace/space";
        private XmlNamespace() { }
        public override string GetNamespaceUri(ST_ConformanceClass conformance) => "http://www.w3.org/XML/1998/namespace";
        public override string NamespacePrefix => "xml";

        /// <summary>Writes xml:space="preserve" on the open element.</summary>
        public static void WriteSpacePreserveAttribute(XmlWriteManager writeManager) => writeManager.WriteAttribute(space, "preserve");
    }

    /// <summary>The variant types (vt:) of the extended properties' HeadingPairs and TitlesOfParts vectors.</summary>
    internal sealed class OfficeDocumentDocPropsVTypes : XmlNamespaceDefinitionBase
    {
        public static readonly OfficeDocumentDocPropsVTypes Instance = new OfficeDocumentDocPropsVTypes();
        private const string NamespaceTransitional = "http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes";
        /// <summary>
        /// Member names below are keyed by the strict URI whatever the document's conformance;
        /// ToStrictNamespaceUri and SplitFullName map the transitional URI onto the same keys.
        /// </summary>
        private const string NamespaceStrict = "http://purl.oclc.org/ooxml/officeDocument/docPropsVTypes";

        public const string vector = NamespaceStrict + "/vector";
        public const string variant = NamespaceStrict + "/variant";
        public const string lpstr = NamespaceStrict + "/lpstr";
        public const string i4 = NamespaceStrict + "/i4";

        private OfficeDocumentDocPropsVTypes() { }

        /// <summary>
        /// Only strict gets the strict URI; every other conformance value gets the transitional
        /// one.
        /// </summary>
        public override string GetNamespaceUri(ST_ConformanceClass conformance) => conformance == ST_ConformanceClass.strict ? NamespaceStrict : NamespaceTransitional;
        public override string NamespacePrefix => "vt";

        /// <summary>Opens vt:vector with its size and base type; the caller writes the items and closes it.</summary>
        public static void WriteVectorElement(XmlPartManagerBase partManager, int size, string baseType)
        {
            // Leaves vt:vector open; its attributes must be written now, before the caller adds
            // any item.
            partManager.XmlWriteManager.WriteStartElement(vector);
            // Invariant culture keeps the size in plain digits whatever the current culture.
            partManager.XmlWriteManager.WriteAttribute("size", size.ToString(CultureInfo.InvariantCulture));
            partManager.XmlWriteManager.WriteAttribute("baseType", baseType);
        }

        /// <summary>Opens vt:variant; the caller writes its one value and closes it.</summary>
        public static void WriteVariantElement(XmlPartManagerBase partManager) => partManager.XmlWriteManager.WriteStartElement(variant);
        /// <summary>
        /// Writes one lpstr item; the extended-properties writer closes no element after it, unlike
        /// after vector and variant.
        /// </summary>
        public static void WriteLpstrElement(XmlPartManagerBase partManager, string value) => WriteXmlStringElement(partManager, lpstr, null, value);
        /// <summary>
        /// The i4 holds the worksheet count in HeadingPairs.
        /// </summary>
        public static void WriteI4Element(XmlPartManagerBase partManager, int value) => WriteXmlIntElement(partManager, i4, null, value);
    }
}
