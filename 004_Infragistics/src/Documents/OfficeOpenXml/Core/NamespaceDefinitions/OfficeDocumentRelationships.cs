/*
 * Defines the Office Open XML relationships namespace as a singleton: the "r" prefix, attribute
 * name constants built on the strict URI, and a lookup giving the transitional or strict URI by
 * conformance class.
 */
namespace Infragistics.Documents.OfficeOpenXml.Core.NamespaceDefinitions
{
	/// <summary>
	/// One shared instance, reached through Instance; the private constructor blocks any other.
	/// </summary>
	internal sealed class OfficeDocumentRelationships : XmlNamespaceDefinitionBase
	{
		private const string NamespaceTransitional = "http://schemas.openxmlformats.org/officeDocument/2006/relationships";
		private const string NamespaceStrict = "http://purl.oclc.org/ooxml/officeDocument/relationships";
		/// <summary>
		/// Prefix that NamespacePrefix reports for this namespace.
		/// </summary>
		private const string _NamespacePrefix = "r";



		#region Element Name Constants

		/// <summary>
		/// Each name is the strict URI, a slash and the local name, so id is NamespaceStrict
		/// followed by "/id".
		/// </summary>
		public const string embed = NamespaceStrict + "/embed";
		public const string href = NamespaceStrict + "/href";
		public const string id = NamespaceStrict + "/id";
		public const string link = NamespaceStrict + "/link";
		public const string pict = NamespaceStrict + "/pict";

		#endregion Element Name Constants



		#region Constructors (Static)

		static OfficeDocumentRelationships()
		{
			Instance = new OfficeDocumentRelationships();
		}

		#endregion Constructors (Static)



		#region Constructor

		private OfficeDocumentRelationships()
		{ }

		#endregion Constructor



		#region Methods (Public) (1)

		#region GetNamespaceUri

		/// <summary>
		/// Strict gives NamespaceStrict; transitional and any other value give
		/// NamespaceTransitional.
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

		#endregion Methods (Public)



		#region Properties

		public override string NamespacePrefix
		{
			get { return OfficeDocumentRelationships._NamespacePrefix; }
		}

		#endregion Properties

		#region Fields (Static)

		/// <summary>
		/// Set once by the static constructor before the type is first used.
		/// </summary>
		public static readonly OfficeDocumentRelationships Instance;

		#endregion Fields (Static)
	}
}
