/*
 * Supplies the dc prefix and namespace URI for the Dublin Core element set, and reads and writes
 * the creator, description, subject and title elements of a core-properties part. Every reader
 * goes through the base string reader, so text is trimmed unless xml:space is preserve. Every
 * writer goes through the base string writer with the dc prefix. CoreProperties declares the
 * single Instance on its root element.
 */
using Infragistics.Documents.OfficeOpenXml.Core.PartManagers;
using System.ComponentModel;
using Infragistics.Documents.Core.Packaging;

namespace Infragistics.Documents.OfficeOpenXml.Core.NamespaceDefinitions
{
    internal sealed class DcElements : XmlNamespaceDefinitionBase
    {
        public static readonly DcElements Instance = new DcElements();

        private const string Namespace = @"http://purl.org/dc/elements/1.1/";
        private const string _NamespacePrefix = @"dc";

        /// <summary>
        /// Full element names: the namespace URI already ends with a slash, so each name is that
        /// URI followed directly by the local name.
        /// </summary>
        public const string creator = @"http://purl.org/dc/elements/1.1/creator";
        public const string description = @"http://purl.org/dc/elements/1.1/description";
        public const string subject = @"http://purl.org/dc/elements/1.1/subject";
        public const string title = @"http://purl.org/dc/elements/1.1/title";

        private DcElements()
        {
        }

        /// <summary>
        /// The conformance value has no effect here; every value reaches the same return.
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

        /// <summary>
        /// A value written as ' author ' gets a space-preserve attribute from the writer, so
        /// reading it back keeps the spaces instead of trimming them.
        /// </summary>
        public static void ReadCreatorElement(XmlPartManagerBase partManager, out string value)
        {
            ReadXmlStringElement(partManager, creator, out value);
        }

        public static void WriteCreatorElement(XmlPartManagerBase partManager, string value)
        {
            WriteXmlStringElement(partManager, creator, _NamespacePrefix, value);
        }

        public static void ReadDescriptionElement(XmlPartManagerBase partManager, out string value)
        {
            ReadXmlStringElement(partManager, description, out value);
        }

        public static void WriteDescriptionElement(XmlPartManagerBase partManager, string value)
        {
            WriteXmlStringElement(partManager, description, _NamespacePrefix, value);
        }

        public static void ReadSubjectElement(XmlPartManagerBase partManager, out string value)
        {
            ReadXmlStringElement(partManager, subject, out value);
        }

        public static void WriteSubjectElement(XmlPartManagerBase partManager, string value)
        {
            WriteXmlStringElement(partManager, subject, _NamespacePrefix, value);
        }

        public static void ReadTitleElement(XmlPartManagerBase partManager, out string value)
        {
            ReadXmlStringElement(partManager, title, out value);
        }

        /// <summary>
        /// Starts the element and writes its value but leaves the element open, as the other
        /// writers here do.
        /// </summary>
        public static void WriteTitleElement(XmlPartManagerBase partManager, string value)
        {
            WriteXmlStringElement(partManager, title, _NamespacePrefix, value);
        }

        #endregion // Partial Core Schema Component
    }
}
