/*
 * Maps the package core-properties namespace to its cp prefix, and reads and writes the cp
 * elements of a core-properties part through a part manager's read and write managers. One shared
 * Instance stands for the namespace. Element names are full namespace-plus-local-name strings, and
 * they are passed to the write manager together with the cp prefix. Most read/write pairs delegate
 * to the base string helpers: the reader trims text unless xml:space is preserve, and the writer
 * adds a space-preserve attribute when the text has leading or trailing whitespace.
 * WriteCorePropertiesElement opens the root element and declares on it the namespaces whose
 * prefixes later child elements use.
 */
using System.Diagnostics;
using Infragistics.Documents.OfficeOpenXml.Core.PartManagers;
using System.ComponentModel;
using Infragistics.Documents.Core.Packaging;

namespace Infragistics.Documents.OfficeOpenXml.Core.NamespaceDefinitions
{
    internal sealed class CoreProperties : XmlNamespaceDefinitionBase
    {
        /// <summary>
        /// Sole instance, since the constructor is private; WriteCorePropertiesElement passes this
        /// shared object when declaring the namespace.
        /// </summary>
        public static readonly CoreProperties Instance = new CoreProperties();

        private const string Namespace = @"http://schemas.openxmlformats.org/package/2006/metadata/core-properties";
        private const string _NamespacePrefix = @"cp";

        /// <summary>
        /// Each constant is the namespace URI, a slash and the element's local name, so the text
        /// after the last slash is the local name, e.g. category.
        /// </summary>
        public const string category = @"http://schemas.openxmlformats.org/package/2006/metadata/core-properties/category";
        public const string contentStatus = @"http://schemas.openxmlformats.org/package/2006/metadata/core-properties/contentStatus";
        public const string coreProperties = @"http://schemas.openxmlformats.org/package/2006/metadata/core-properties/coreProperties";
        public const string keywords = @"http://schemas.openxmlformats.org/package/2006/metadata/core-properties/keywords";
        public const string lastModifiedBy = @"http://schemas.openxmlformats.org/package/2006/metadata/core-properties/lastModifiedBy";
        public const string revision = @"http://schemas.openxmlformats.org/package/2006/metadata/core-properties/revision";
        public const string version = @"http://schemas.openxmlformats.org/package/2006/metadata/core-properties/version";

        private CoreProperties()
        {
        }

        /// <summary>
        /// Strict, transitional and any other conformance value all fall into the one return, so
        /// the URI never varies.
        /// </summary>
        public override string GetNamespaceUri(ST_ConformanceClass conformance)
        {
            switch (conformance)
            {
                case ST_ConformanceClass.strict:
                case ST_ConformanceClass.transitional:
                default:
                    return Namespace;
            }
        }

        public override string NamespacePrefix
        {
            get { return _NamespacePrefix; }
        }

        #region Partial Core Schema Component

        public static void ReadCategoryElement(XmlPartManagerBase partManager, out string value)
        {
            ReadXmlStringElement(partManager, category, out value);
        }

        public static void WriteCategoryElement(XmlPartManagerBase partManager, string value)
        {
            WriteXmlStringElement(partManager, category, _NamespacePrefix, value);
        }

        public static void ReadContentStatusElement(XmlPartManagerBase partManager, out string value)
        {
            ReadXmlStringElement(partManager, contentStatus, out value);
        }

        public static void WriteContentStatusElement(XmlPartManagerBase partManager, string value)
        {
            WriteXmlStringElement(partManager, contentStatus, _NamespacePrefix, value);
        }

        /// <summary>
        /// Conditional("DEBUG") drops every call to this method, arguments included, from builds
        /// that do not define DEBUG. Its attribute loop has no cases and changes no state.
        /// </summary>
        [Conditional("DEBUG")]
        public static void ReadCorePropertiesElement(XmlPartManagerBase partManager)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any not to be ignored attributes here.
                }
            }
        }

        /// <summary>
        /// Opens the root element but does not end it. The five namespace declarations come right
        /// after the start tag, before any value or child element, so they are placed on this root
        /// element.
        /// </summary>
        public static void WriteCorePropertiesElement(XmlPartManagerBase partManager)
        {
            partManager.XmlWriteManager.WriteStartElement(coreProperties, _NamespacePrefix);

            ST_ConformanceClass conformance = partManager.DocumentManager.Conformance;
            partManager.XmlWriteManager.WriteNamespaceDeclaration(CoreProperties.Instance);
            partManager.XmlWriteManager.WriteNamespaceDeclaration(DcElements.Instance);
            partManager.XmlWriteManager.WriteNamespaceDeclaration(DcTerms.Instance);
            partManager.XmlWriteManager.WriteNamespaceDeclaration(DcDcmiType.Instance);
            partManager.XmlWriteManager.WriteNamespaceDeclaration(XmlSchemaInstance.Instance);
        }

        /// <summary>
        /// Unlike the base string reader, the value comes back exactly as read, with no trimming
        /// and no xml:space check. langValue stays null when the element has no xml:lang attribute.
        /// </summary>
        public static void ReadKeywordsElement(XmlPartManagerBase partManager, out string langValue, out string value)
        {
            langValue = null;
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    case "http://www.w3.org/XML/1998/namespace/lang":
                        langValue = currentAttribute.Value;
                        break;
                }
            }


            value = partManager.XmlReadManager.CurrentElementValue;
        }

        /// <summary>
        /// The xml:lang attribute is written before the value, because attributes must follow the
        /// start tag. langValue is passed on even when it is null, and the element is left open.
        /// </summary>
        public static void WriteKeywordsElement(XmlPartManagerBase partManager, string langValue, string value)
        {
            partManager.XmlWriteManager.WriteStartElement(keywords, CoreProperties._NamespacePrefix);
            {
                string xmlAttributeLang = langValue;
                partManager.XmlWriteManager.WriteAttribute("http://www.w3.org/XML/1998/namespace/lang", xmlAttributeLang);
            }
            partManager.XmlWriteManager.WriteValue(value);
        }

        public static void ReadLastModifiedByElement(XmlPartManagerBase partManager, out string value)
        {
            ReadXmlStringElement(partManager, lastModifiedBy, out value);
        }

        public static void WriteLastModifiedByElement(XmlPartManagerBase partManager, string value)
        {
            WriteXmlStringElement(partManager, lastModifiedBy, _NamespacePrefix, value);
        }

        /// <summary>
        /// Goes through the base reader, so text such as ' 2 ' with no xml:space attribute reads
        /// back as '2'.
        /// </summary>
        public static void ReadRevisionElement(XmlPartManagerBase partManager, out string value)
        {
            ReadXmlStringElement(partManager, revision, out value);
        }

        public static void WriteRevisionElement(XmlPartManagerBase partManager, string value)
        {
            WriteXmlStringElement(partManager, revision, _NamespacePrefix, value);
        }

        public static void ReadVersionElement(XmlPartManagerBase partManager, out string value)
        {
            ReadXmlStringElement(partManager, version, out value);
        }

        /// <summary>
        /// Like the other writers here, this starts the element and writes its value but does not
        /// end it.
        /// </summary>
        public static void WriteVersionElement(XmlPartManagerBase partManager, string value)
        {
            WriteXmlStringElement(partManager, version, _NamespacePrefix, value);
        }

        #endregion // Partial Core Schema Component
    }
}
