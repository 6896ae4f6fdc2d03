/*
 * Singleton namespace definition giving the dcmitype prefix and a single URI under every
 * conformance class, because strict, transitional and default all reach the same return. It
 * defines no element readers or writers; CoreProperties declares it on the core-properties root
 * element.
 */
using Infragistics.Documents.OfficeOpenXml.Core.PartManagers;
using Infragistics.Documents.Core.Packaging;

namespace Infragistics.Documents.OfficeOpenXml.Core.NamespaceDefinitions
{
    internal sealed class DcDcmiType : XmlNamespaceDefinitionBase
    {
        public static readonly DcDcmiType Instance = new DcDcmiType();

        private const string Namespace = @"http://purl.org/dc/dcmitype/";
        private const string _NamespacePrefix = @"dcmitype";


        private DcDcmiType()
        {
        }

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
    }
}
