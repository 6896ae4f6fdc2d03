// Written for 004: writes the two document-properties parts of a package (docProps/core.xml and
// docProps/app.xml) through the namespace definitions, for the workbook writer of the grid exporter.
using System;
using System.Collections.Generic;
using System.IO;
using Infragistics.Documents.OfficeOpenXml.Core.NamespaceDefinitions;
using Infragistics.Documents.OfficeOpenXml.Core.PartManagers;

namespace Infragistics.Documents.OfficeOpenXml.Core
{
    /// <summary>The properties a document carries in its core and extended properties parts; null members are not written.</summary>
    internal sealed class DocumentProperties
    {
        /// <summary>
        /// Title, Subject, Creator and Description go out as dc elements, and Keywords,
        /// LastModifiedBy and Category as cp elements; only null is skipped, so an empty string
        /// still yields an empty element.
        /// </summary>
        public string Title, Subject, Creator, Keywords, Description, LastModifiedBy, Category;
        /// <summary>
        /// Written as dcterms:created and dcterms:modified through DcTerms; a null value leaves the
        /// element out.
        /// </summary>
        public DateTime? Created, Modified;
        /// <summary>
        /// These, with WorksheetNames, feed only the extended-properties part.
        /// </summary>
        public string Application, AppVersion, Company, Manager;
        /// <summary>The names of the worksheets, listed in the extended properties' TitlesOfParts.</summary>
        public IList<string> WorksheetNames = new List<string>();
    }

    /// <summary>
    /// Each method builds its own DocumentManager and part manager over the caller's stream, opens
    /// the root element, and writes the children in a fixed order. The root is closed when the part
    /// manager is disposed.
    /// </summary>
    internal static class DocumentPropertiesParts
    {
        /// <summary>
        /// Content types the package lists for the two parts.
        /// </summary>
        public const string CorePropertiesContentType = "application/vnd.openxmlformats-package.core-properties+xml";
        public const string ExtendedPropertiesContentType = "application/vnd.openxmlformats-officedocument.extended-properties+xml";
        /// <summary>
        /// Relationship types by which the package points to the two parts.
        /// </summary>
        public const string CorePropertiesRelationshipType = "http://schemas.openxmlformats.org/package/2006/relationships/metadata/core-properties";
        public const string ExtendedPropertiesRelationshipType = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/extended-properties";

        /// <summary>Writes the core-properties part (cp:coreProperties with dc, dcterms and cp elements).</summary>
        public static void WriteCorePropertiesPart(Stream output, DocumentProperties p, ST_ConformanceClass conformance = ST_ConformanceClass.transitional)
        {
            // The using block is needed: Dispose closes every element still open, including the
            // root that is never closed here, and flushes the part. The conformance picks strict
            // or transitional namespace URIs.
            using (var pm = new XmlPartManagerBase(new DocumentManager(conformance), output))
            {
                CoreProperties.WriteCorePropertiesElement(pm);
                // The order of these calls is the element order in the output.
                if (p.Title != null) DcElements.WriteTitleElement(pm, p.Title);
                if (p.Subject != null) DcElements.WriteSubjectElement(pm, p.Subject);
                if (p.Creator != null) DcElements.WriteCreatorElement(pm, p.Creator);
                if (p.Keywords != null) CoreProperties.WriteKeywordsElement(pm, null, p.Keywords);
                if (p.Description != null) DcElements.WriteDescriptionElement(pm, p.Description);
                if (p.LastModifiedBy != null) CoreProperties.WriteLastModifiedByElement(pm, p.LastModifiedBy);
                if (p.Category != null) CoreProperties.WriteCategoryElement(pm, p.Category);
                if (p.Created.HasValue) DcTerms.WriteCreatedElement(pm, p.Created.Value);
                if (p.Modified.HasValue) DcTerms.WriteModifiedElement(pm, p.Modified.Value);
            }
        }

        /// <summary>Writes the extended-properties part (Properties, with the worksheet names as HeadingPairs and TitlesOfParts).</summary>
        public static void WriteExtendedPropertiesPart(Stream output, DocumentProperties p, ST_ConformanceClass conformance = ST_ConformanceClass.transitional)
        {
            // Same pattern as the core part: the Properties root stays open until disposal.
            using (var pm = new XmlPartManagerBase(new DocumentManager(conformance), output))
            {
                // Kept to close the elements that the vector and variant helpers open but do not
                // close.
                var w = pm.XmlWriteManager;
                OfficeDocumentExtendedProperties.WritePropertiesElement(pm);
                if (p.Application != null) OfficeDocumentExtendedProperties.WriteApplicationElement(pm, p.Application);
                // DocSecurity 0 and ScaleCrop false are written whatever the properties hold.
                OfficeDocumentExtendedProperties.WriteDocSecurityElement(pm, 0);
                OfficeDocumentExtendedProperties.WriteScaleCropElement(pm, false);
                // With no worksheet names, both HeadingPairs and TitlesOfParts are left out.
                if (p.WorksheetNames.Count > 0)
                {
                    OfficeDocumentExtendedProperties.WriteHeadingPairsElement(pm);
                    // HeadingPairs holds one pair, so the vector has two variants: the lpstr
                    // Worksheets and the i4 count. With three sheets it reads Worksheets, 3.
                    OfficeDocumentDocPropsVTypes.WriteVectorElement(pm, 2, "variant");
                    OfficeDocumentDocPropsVTypes.WriteVariantElement(pm);
                    OfficeDocumentDocPropsVTypes.WriteLpstrElement(pm, "Worksheets");
                    // Closes the first variant; each WriteEndElement here must match one opener,
                    // or the later elements nest in the wrong place.
                    w.WriteEndElement();
                    OfficeDocumentDocPropsVTypes.WriteVariantElement(pm);
                    OfficeDocumentDocPropsVTypes.WriteI4Element(pm, p.WorksheetNames.Count);
                    w.WriteEndElement();
                    w.WriteEndElement(); // vector
                    w.WriteEndElement(); // HeadingPairs

                    OfficeDocumentExtendedProperties.WriteTitlesOfPartsElement(pm);
                    // Its size equals the worksheet count, matching the i4 in HeadingPairs; the
                    // names follow in list order.
                    OfficeDocumentDocPropsVTypes.WriteVectorElement(pm, p.WorksheetNames.Count, "lpstr");
                    foreach (string name in p.WorksheetNames) OfficeDocumentDocPropsVTypes.WriteLpstrElement(pm, name);
                    w.WriteEndElement(); // vector
                    w.WriteEndElement(); // TitlesOfParts
                }
                if (p.Manager != null) OfficeDocumentExtendedProperties.WriteManagerElement(pm, p.Manager);
                if (p.Company != null) OfficeDocumentExtendedProperties.WriteCompanyElement(pm, p.Company);
                // LinksUpToDate, SharedDoc and HyperlinksChanged are always written as false.
                OfficeDocumentExtendedProperties.WriteLinksUpToDateElement(pm, false);
                OfficeDocumentExtendedProperties.WriteSharedDocElement(pm, false);
                OfficeDocumentExtendedProperties.WriteHyperlinksChangedElement(pm, false);
                if (p.AppVersion != null) OfficeDocumentExtendedProperties.WriteAppVersionElement(pm, p.AppVersion);
            }
        }
    }
}
