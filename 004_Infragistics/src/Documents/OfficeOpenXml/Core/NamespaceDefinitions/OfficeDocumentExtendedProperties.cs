/*
 * Maps the Office Open XML extended-properties part onto XML: fixed element names, a namespace URI
 * chosen by conformance class, and static read and write helpers that hand each property to the
 * base class's typed string, integer and boolean element readers and writers. Every helper takes a
 * part manager, which holds the XML reader or writer state, so each call acts on whatever element
 * that manager is currently positioned on. Element name constants are keyed on the strict
 * namespace, while GetNamespaceUri supplies the transitional or strict URI for the document in
 * hand. Writing begins with WritePropertiesElement, which opens the root and declares namespaces
 * before any property element follows.
 */
using System.Diagnostics;
using Infragistics.Documents.OfficeOpenXml.Core.PartManagers;

namespace Infragistics.Documents.OfficeOpenXml.Core.NamespaceDefinitions
{
	/// <summary>
	/// Singleton namespace definition: the private constructor and the static Instance field mean
	/// one shared object describes this namespace for every part that reads or writes it.
	/// </summary>
	internal sealed class OfficeDocumentExtendedProperties : XmlNamespaceDefinitionBase
	{
		/// <summary>
		/// URI returned for transitional documents, and also for any conformance value other than
		/// strict.
		/// </summary>
		private const string NamespaceTransitional = "http://schemas.openxmlformats.org/officeDocument/2006/extended-properties";
		/// <summary>
		/// URI returned for strict documents; it is also the base of every element name constant
		/// below.
		/// </summary>
		private const string NamespaceStrict = "http://purl.oclc.org/ooxml/officeDocument/extendedProperties";
		/// <summary>
		/// A null prefix means NamespacePrefix reports no prefix for this namespace, unlike the "r"
		/// prefix used for relationships.
		/// </summary>
		private const string _NamespacePrefix = null;



		#region Element Name Constants

		/// <summary>
		/// Each name is the strict namespace URI, a slash and the local element name, so
		/// Application is NamespaceStrict followed by "/Application"; read and write helpers pass
		/// these same strict-based names whatever conformance the document has.
		/// </summary>
		public const string Application = NamespaceStrict + "/Application";
		public const string AppVersion = NamespaceStrict + "/AppVersion";
		public const string Characters = NamespaceStrict + "/Characters";
		public const string CharactersWithSpaces = NamespaceStrict + "/CharactersWithSpaces";
		public const string Company = NamespaceStrict + "/Company";
		public const string DocSecurity = NamespaceStrict + "/DocSecurity";
		public const string HeadingPairs = NamespaceStrict + "/HeadingPairs";
		public const string HiddenSlides = NamespaceStrict + "/HiddenSlides";
		public const string HyperlinkBase = NamespaceStrict + "/HyperlinkBase";
		public const string HyperlinksChanged = NamespaceStrict + "/HyperlinksChanged";
		public const string Lines = NamespaceStrict + "/Lines";
		public const string LinksUpToDate = NamespaceStrict + "/LinksUpToDate";
		public const string Manager = NamespaceStrict + "/Manager";
		public const string MMClips = NamespaceStrict + "/MMClips";
		public const string Notes = NamespaceStrict + "/Notes";
		public const string Pages = NamespaceStrict + "/Pages";
		public const string Paragraphs = NamespaceStrict + "/Paragraphs";
		public const string Properties = NamespaceStrict + "/Properties";
		public const string PresentationFormat = NamespaceStrict + "/PresentationFormat";
		public const string ScaleCrop = NamespaceStrict + "/ScaleCrop";
		public const string SharedDoc = NamespaceStrict + "/SharedDoc";
		public const string Slides = NamespaceStrict + "/Slides";
		public const string Template = NamespaceStrict + "/Template";
		public const string TitlesOfParts = NamespaceStrict + "/TitlesOfParts";
		public const string TotalTime = NamespaceStrict + "/TotalTime";
		public const string Words = NamespaceStrict + "/Words";

		#endregion Element Name Constants



		#region Constructors (Static)

		/// <summary>
		/// Runs once, before the type is first used, so Instance is set before any caller can read
		/// it.
		/// </summary>
		static OfficeDocumentExtendedProperties()
		{
			Instance = new OfficeDocumentExtendedProperties();
		}

		#endregion Constructors (Static)


		
		#region Constructor

		/// <summary>
		/// Private so that no instance other than Instance can be created.
		/// </summary>
		private OfficeDocumentExtendedProperties()
		{
		}

		#endregion Constructor



		#region Methods (Public)

		#region GetNamespaceUri

		/// <summary>
		/// Chooses the URI by conformance: strict gives NamespaceStrict, transitional gives
		/// NamespaceTransitional, and any other enum value falls to the default branch and also
		/// gets the transitional URI.
		/// </summary>
		public override string GetNamespaceUri(ST_ConformanceClass conformance)
		{
			switch (conformance)
			{
				case ST_ConformanceClass.transitional:
					return NamespaceTransitional;

				case ST_ConformanceClass.strict:
					return NamespaceStrict;

				default:
					return NamespaceTransitional;
			}
		}

		#endregion GetNamespaceUri

		#region ReadApplicationElement

		/// <summary>
		/// The string readers fill the out value through ReadXmlStringElement, giving it the
		/// Application element's name so the base helper can read the current element's text.
		/// </summary>
		public static void ReadApplicationElement(XmlPartManagerBase partManager, out string value)
		{
			ReadXmlStringElement(partManager, Application, out value, false);
		}

		#endregion ReadApplicationElement

		#region ReadAppVersionElement

		public static void ReadAppVersionElement(XmlPartManagerBase partManager, out string value)
		{
			ReadXmlStringElement(partManager, AppVersion, out value, false);
		}

		#endregion ReadAppVersionElement

		#region ReadCharactersElement

		/// <summary>
		/// The integer readers such as this one fill the out value through ReadXmlIntElement, which
		/// turns the current element's content into an int.
		/// </summary>
		public static void ReadCharactersElement(XmlPartManagerBase partManager, out int value)
		{
			ReadXmlIntElement(partManager, Characters, out value);
		}

		#endregion ReadCharactersElement

		#region ReadCharactersWithSpacesElement

		public static void ReadCharactersWithSpacesElement(XmlPartManagerBase partManager, out int value)
		{
			ReadXmlIntElement(partManager, CharactersWithSpaces, out value);
		}

		#endregion ReadCharactersWithSpacesElement

		#region ReadCompanyElement

		public static void ReadCompanyElement(XmlPartManagerBase partManager, out string value)
		{
			ReadXmlStringElement(partManager, Company, out value, false);
		}

		#endregion ReadCompanyElement

		#region ReadDocSecurityElement

		public static void ReadDocSecurityElement(XmlPartManagerBase partManager, out int value)
		{
			ReadXmlIntElement(partManager, DocSecurity, out value);
		}

		#endregion ReadDocSecurityElement

		#region ReadHeadingPairsElement

		/// <summary>
		/// Calls to this method are compiled away unless DEBUG is defined; in a debug build it
		/// walks the current element's attributes and resolves each attribute name to its strict
		/// qualified form without storing the result, so it yields no value.
		/// </summary>
		[Conditional("DEBUG")]
		public static void ReadHeadingPairsElement(XmlPartManagerBase partManager)
		{
			foreach (AttributeValue attributeValue in partManager.XmlReadManager.CurrentElementAttributes)
			{
				attributeValue.AttributeName.GetStrictQualifiedName(partManager.DocumentManager);
			}
		}

		#endregion ReadHeadingPairsElement

		#region ReadHiddenSlidesElement

		public static void ReadHiddenSlidesElement(XmlPartManagerBase partManager, out int value)
		{
			ReadXmlIntElement(partManager, HiddenSlides, out value);
		}

		#endregion ReadHiddenSlidesElement

		#region ReadHyperlinkBaseElement

		public static void ReadHyperlinkBaseElement(XmlPartManagerBase partManager, out string value)
		{
			ReadXmlStringElement(partManager, HyperlinkBase, out value, false);
		}

		#endregion ReadHyperlinkBaseElement

		#region ReadHyperlinksChangedElement

		/// <summary>
		/// The boolean readers such as this one fill the out value through ReadXmlBooleanElement
		/// for the current element.
		/// </summary>
		public static void ReadHyperlinksChangedElement(XmlPartManagerBase partManager, out bool value)
		{
			ReadXmlBooleanElement(partManager, HyperlinksChanged, out value);
		}

		#endregion ReadHyperlinksChangedElement

		#region ReadLinesElement

		public static void ReadLinesElement(XmlPartManagerBase partManager, out int value)
		{
			ReadXmlIntElement(partManager, Lines, out value);
		}

		#endregion ReadLinesElement

		#region ReadLinksUpToDateElement

		public static void ReadLinksUpToDateElement(XmlPartManagerBase partManager, out bool value)
		{
			ReadXmlBooleanElement(partManager, LinksUpToDate, out value);
		}

		#endregion ReadLinksUpToDateElement

		#region ReadManagerElement

		public static void ReadManagerElement(XmlPartManagerBase partManager, out string value)
		{
			ReadXmlStringElement(partManager, Manager, out value, false);
		}

		#endregion ReadManagerElement

		#region ReadMMClipsElement

		public static void ReadMMClipsElement(XmlPartManagerBase partManager, out int value)
		{
			ReadXmlIntElement(partManager, MMClips, out value);
		}

		#endregion ReadMMClipsElement

		#region ReadNotesElement

		public static void ReadNotesElement(XmlPartManagerBase partManager, out int value)
		{
			ReadXmlIntElement(partManager, Notes, out value);
		}

		#endregion ReadNotesElement

		#region ReadPagesElement

		public static void ReadPagesElement(XmlPartManagerBase partManager, out int value)
		{
			ReadXmlIntElement(partManager, Pages, out value);
		}

		#endregion ReadPagesElement

		#region ReadParagraphsElement

		public static void ReadParagraphsElement(XmlPartManagerBase partManager, out int value)
		{
			ReadXmlIntElement(partManager, Paragraphs, out value);
		}

		#endregion ReadParagraphsElement

		#region ReadPresentationFormatElement

		public static void ReadPresentationFormatElement(XmlPartManagerBase partManager, out string value)
		{
			ReadXmlStringElement(partManager, PresentationFormat, out value, false);
		}

		#endregion ReadPresentationFormatElement

		#region ReadPropertiesElement

		/// <summary>
		/// Like the other debug-only readers, this does nothing in a build without DEBUG and, in a
		/// debug build, only resolves the current element's attribute names to strict form.
		/// </summary>
		[Conditional("DEBUG")]
		public static void ReadPropertiesElement(XmlPartManagerBase partManager)
		{
			foreach (AttributeValue attributeValue in partManager.XmlReadManager.CurrentElementAttributes)
			{
				attributeValue.AttributeName.GetStrictQualifiedName(partManager.DocumentManager);
			}
		}

		#endregion ReadPropertiesElement

		#region ReadScaleCropElement

		public static void ReadScaleCropElement(XmlPartManagerBase partManager, out bool value)
		{
			ReadXmlBooleanElement(partManager, ScaleCrop, out value);
		}

		#endregion ReadScaleCropElement

		#region ReadSharedDocElement

		public static void ReadSharedDocElement(XmlPartManagerBase partManager, out bool value)
		{
			ReadXmlBooleanElement(partManager, SharedDoc, out value);
		}

		#endregion ReadSharedDocElement

		#region ReadSlidesElement

		public static void ReadSlidesElement(XmlPartManagerBase partManager, out int value)
		{
			ReadXmlIntElement(partManager, Slides, out value);
		}

		#endregion ReadSlidesElement

		#region ReadTemplateElement

		public static void ReadTemplateElement(XmlPartManagerBase partManager, out string value)
		{
			ReadXmlStringElement(partManager, Template, out value, false);
		}

		#endregion ReadTemplateElement

		#region ReadTitlesOfPartsElement

		/// <summary>
		/// Debug-only as well; reads no value from TitlesOfParts, only resolving each attribute
		/// name of the current element.
		/// </summary>
		[Conditional("DEBUG")]
		public static void ReadTitlesOfPartsElement(XmlPartManagerBase partManager)
		{
			foreach (AttributeValue attributeValue in partManager.XmlReadManager.CurrentElementAttributes)
			{
				attributeValue.AttributeName.GetStrictQualifiedName(partManager.DocumentManager);
			}
		}

		#endregion ReadTitlesOfPartsElement

		#region ReadTotalTimeElement

		public static void ReadTotalTimeElement(XmlPartManagerBase partManager, out int value)
		{
			ReadXmlIntElement(partManager, TotalTime, out value);
		}

		#endregion ReadTotalTimeElement

		#region ReadWordsElement

		public static void ReadWordsElement(XmlPartManagerBase partManager, out int value)
		{
			ReadXmlIntElement(partManager, Words, out value);
		}

		#endregion ReadWordsElement

		#region WriteAppVersionElement

		/// <summary>
		/// The string writers pass the value to WriteXmlStringElement under the given element name;
		/// each call writes one property element at the writer's current position.
		/// </summary>
		public static void WriteAppVersionElement(XmlPartManagerBase partManager, string value)
		{
			WriteXmlStringElement(partManager, AppVersion, null, value, null, false);
		}

		#endregion WriteAppVersionElement

		#region WriteApplicationElement

		public static void WriteApplicationElement(XmlPartManagerBase partManager, string value)
		{
			WriteXmlStringElement(partManager, Application, null, value, null, false);
		}

		#endregion WriteApplicationElement

		#region WriteApplicationElement

		public static void WriteApplicationElement(XmlPartManagerBase partManager, int value)
		{
			WriteXmlIntElement(partManager, Slides, null, value);
		}

		#endregion WriteApplicationElement

		#region WriteCharactersElement

		/// <summary>
		/// The integer writers such as this one emit one element whose content is the given int,
		/// through WriteXmlIntElement.
		/// </summary>
		public static void WriteCharactersElement(XmlPartManagerBase partManager, int value)
		{
			WriteXmlIntElement(partManager, Characters, null, value);
		}

		#endregion WriteCharactersElement

		#region WriteCharactersWithSpacesElement

		public static void WriteCharactersWithSpacesElement(XmlPartManagerBase partManager, int value)
		{
			WriteXmlIntElement(partManager, CharactersWithSpaces, null, value);
		}

		#endregion WriteCharactersWithSpacesElement

		#region WriteCompanyElement

		public static void WriteCompanyElement(XmlPartManagerBase partManager, string value)
		{
			WriteXmlStringElement(partManager, Company, null, value, null, false);
		}

		#endregion WriteCompanyElement

		#region WriteDocSecurityElement

		public static void WriteDocSecurityElement(XmlPartManagerBase partManager, int value)
		{
			WriteXmlIntElement(partManager, DocSecurity, null, value);
		}

		#endregion WriteDocSecurityElement

		#region WriteHeadingPairsElement

		/// <summary>
		/// Only opens the HeadingPairs element; nothing here writes its content or end tag, so the
		/// caller has to supply both.
		/// </summary>
		public static void WriteHeadingPairsElement(XmlPartManagerBase partManager)
		{
			partManager.XmlWriteManager.WriteStartElement(HeadingPairs);
		}

		#endregion WriteHeadingPairsElement

		#region WriteHiddenSlidesElement

		public static void WriteHiddenSlidesElement(XmlPartManagerBase partManager, int value)
		{
			WriteXmlIntElement(partManager, HiddenSlides, null, value);
		}

		#endregion WriteHiddenSlidesElement

		#region WriteHyperlinkBaseElement

		public static void WriteHyperlinkBaseElement(XmlPartManagerBase partManager, string value)
		{
			WriteXmlStringElement(partManager, HyperlinkBase, null, value, null, false);
		}

		#endregion WriteHyperlinkBaseElement

		#region WriteHyperlinksChangedElement

		/// <summary>
		/// The boolean writers such as this one emit one element holding the given bool, through
		/// WriteXmlBooleanElement.
		/// </summary>
		public static void WriteHyperlinksChangedElement(XmlPartManagerBase partManager, bool value)
		{
			WriteXmlBooleanElement(partManager, HyperlinksChanged, null, value);
		}

		#endregion WriteHyperlinksChangedElement

		#region WriteLinesElement

		public static void WriteLinesElement(XmlPartManagerBase partManager, int value)
		{
			WriteXmlIntElement(partManager, Lines, null, value);
		}

		#endregion WriteLinesElement

		#region WriteLinksUpToDateElement

		public static void WriteLinksUpToDateElement(XmlPartManagerBase partManager, bool value)
		{
			WriteXmlBooleanElement(partManager, LinksUpToDate, null, value);
		}

		#endregion WriteLinksUpToDateElement

		#region WriteManagerElement

		public static void WriteManagerElement(XmlPartManagerBase partManager, string value)
		{
			WriteXmlStringElement(partManager, Manager, null, value, null, false);
		}

		#endregion WriteManagerElement

		#region WriteMMClipsElement

		public static void WriteMMClipsElement(XmlPartManagerBase partManager, int value)
		{
			WriteXmlIntElement(partManager, MMClips, null, value);
		}

		#endregion WriteMMClipsElement

		#region WriteNotesElement

		public static void WriteNotesElement(XmlPartManagerBase partManager, int value)
		{
			WriteXmlIntElement(partManager, Notes, null, value);
		}

		#endregion WriteNotesElement

		#region WritePagesElement

		public static void WritePagesElement(XmlPartManagerBase partManager, int value)
		{
			WriteXmlIntElement(partManager, Pages, null, value);
		}

		#endregion WritePagesElement

		#region WriteParagraphsElement

		public static void WriteParagraphsElement(XmlPartManagerBase partManager, int value)
		{
			WriteXmlIntElement(partManager, Paragraphs, null, value);
		}

		#endregion WriteParagraphsElement

		#region WritePresentationFormatElement

		public static void WritePresentationFormatElement(XmlPartManagerBase partManager, string value)
		{
			WriteXmlStringElement(partManager, PresentationFormat, null, value, null, false);
		}

		#endregion WritePresentationFormatElement

		#region WritePropertiesElement

		/// <summary>
		/// Opens the Properties root element; it has to be called before any property writer so
		/// that the property elements become its children.
		/// </summary>
		public static void WritePropertiesElement(XmlPartManagerBase partManager)
		{
			partManager.XmlWriteManager.WriteStartElement(Properties);

			ST_ConformanceClass conformance = partManager.DocumentManager.Conformance;

			// Namespace declarations are written right after the start tag and before any child,
			// since they belong to the root element; both this namespace and the doc-props variant
			// types namespace are declared there for the elements inside.
			partManager.XmlWriteManager.WriteNamespaceDeclaration(OfficeDocumentExtendedProperties.Instance, false);
			partManager.XmlWriteManager.WriteNamespaceDeclaration(OfficeDocumentDocPropsVTypes.Instance, false);
		}

		#endregion WritePropertiesElement

		#region WriteScaleCropElement

		public static void WriteScaleCropElement(XmlPartManagerBase partManager, bool value)
		{
			WriteXmlBooleanElement(partManager, ScaleCrop, null, value);
		}

		#endregion WriteScaleCropElement

		#region WriteSharedDocElement

		public static void WriteSharedDocElement(XmlPartManagerBase partManager, bool value)
		{
			WriteXmlBooleanElement(partManager, SharedDoc, null, value);
		}

		#endregion WriteSharedDocElement

		#region WriteTemplateElement

		public static void WriteTemplateElement(XmlPartManagerBase partManager, string value)
		{
			WriteXmlStringElement(partManager, Template, null, value, null, false);
		}

		#endregion WriteTemplateElement

		#region WriteTitlesOfPartsElement

		/// <summary>
		/// Only opens the TitlesOfParts element; the caller writes its content and closes it.
		/// </summary>
		public static void WriteTitlesOfPartsElement(XmlPartManagerBase partManager)
		{
			partManager.XmlWriteManager.WriteStartElement(TitlesOfParts);
		}

		#endregion WriteTitlesOfPartsElement

		#region WriteTotalTimeElement

		public static void WriteTotalTimeElement(XmlPartManagerBase partManager, int value)
		{
			WriteXmlIntElement(partManager, TotalTime, null, value);
		}

		#endregion WriteTotalTimeElement

		#region WriteWordsElement

		public static void WriteWordsElement(XmlPartManagerBase partManager, int value)
		{
			WriteXmlIntElement(partManager, Words, null, value);
		}

		#endregion WriteWordsElement

		#endregion Methods (Public)



		#region Properties

		/// <summary>
		/// Returns the null prefix held in _NamespacePrefix.
		/// </summary>
		public override string NamespacePrefix
		{
			get { return OfficeDocumentExtendedProperties._NamespacePrefix; }
		}

		#endregion Properties

		#region Fields (Static)

		/// <summary>
		/// Shared instance created by the static constructor; it is passed to
		/// WriteNamespaceDeclaration when the Properties root is written.
		/// </summary>
		public static readonly OfficeDocumentExtendedProperties Instance;

		#endregion Fields (Static)
	}
}
