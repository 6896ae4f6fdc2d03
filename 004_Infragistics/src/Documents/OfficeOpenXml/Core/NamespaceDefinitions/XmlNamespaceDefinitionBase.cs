/*
 * Base for namespace definitions. Each subclass supplies a namespace URI per conformance class and
 * a prefix, and inherits static helpers for reading and writing simple-typed XML elements and
 * attribute text. The readers work on the part manager's current element: they walk its
 * attributes, resolving each name to a strict qualified name, and then convert
 * CurrentElementValue. The writers start an element with the given name and prefix, add any
 * attributes, and then write the text value, leaving the element open. Numbers use the invariant
 * culture in both directions. The enum helpers map member names to and from attribute text, coping
 * with names that carry a leading underscore or have lost a space.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using Infragistics.Documents.OfficeOpenXml.Core.PartManagers;
using System.Globalization;
using System.ComponentModel;
using Infragistics.Documents.Core.Packaging;
using Infragistics.Documents.Core;

namespace Infragistics.Documents.OfficeOpenXml.Core.NamespaceDefinitions
{
    /// <summary>
    /// The subclasses shown are singletons with private constructors that expose one shared
    /// Instance.
    /// </summary>
    internal abstract class XmlNamespaceDefinitionBase
    {
        /// <summary>
        /// Takes the conformance class so a subclass can answer differently for strict and
        /// transitional documents; every subclass shown returns one URI for all values.
        /// </summary>
        public abstract string GetNamespaceUri(ST_ConformanceClass conformance);

        public abstract string NamespacePrefix { get; }

        /// <summary>
        /// Conditional("DEBUG") removes each call to this method, including evaluation of its
        /// arguments, from builds that do not define DEBUG.
        /// </summary>
        [Conditional("DEBUG")]
        protected static void AssertUnknownAttributeAllowed(XmlPartManagerBase partManager, AttributeValue attribute)
        {
        }

        /// <summary>
        /// Returns null when the value is optional and equals its default, e.g. value X with
        /// default X and valueIsRequired false. A required value, or one that differs from the
        /// default, falls through to the one-argument overload.
        /// </summary>
        public static string GetEnumAttributeString<T>(T value, T defaultValue, bool valueIsRequired)
        {
            if (!valueIsRequired && EqualityComparer<T>.Default.Equals(value, defaultValue))
                return null;

            return GetEnumAttributeString(value);
        }

        /// <summary>
        /// ST_FillMethod.linearsigma is checked first because its XML form contains a space, which
        /// no identifier can hold. Any other value uses its member name with one leading underscore
        /// removed, so a member named _abc is written as abc.
        /// </summary>
        public static string GetEnumAttributeString<T>(T value)
        {
            if (typeof(T) == typeof(ST_FillMethod) && object.Equals(value, ST_FillMethod.linearsigma))
                return "linear sigma";
            
            string name = value.ToString();
            if (name[0] == '_')
                return name.Substring(1);

            return name;
        }

        protected static string GetLocalName(string fullyQualifiedName)
        {
            int slashIndex = fullyQualifiedName.LastIndexOf('/');
            if (slashIndex < 0)
                return fullyQualifiedName;

            return fullyQualifiedName.Substring(slashIndex + 1);
        }

        /// <summary>
        /// Null or empty text returns defaultValue without any parse. Otherwise the plain text is
        /// tried as a member name, then the text with a leading underscore, then defaultValue.
        /// </summary>
        public static T ParseAttributeEnumValue<T>(string value, T defaultValue = default(T))
            where T : struct
        {
            if (string.IsNullOrEmpty(value))
                return defaultValue;

            // Set when the plain parse cannot match a member, so that only the underscore form is
            // tried.
            bool alreadyAttemptedParse = false;
            switch (value)
            {
                // E.g. double is looked up only as _double.
                case "continue":
                case "decimal":
                case "default":
                case "double":
                case "fixed":
                case "long":
                case "short":
                    // These values are keywords in the Visual Basic 8.0, so a member with these names cannot be
                    // declared.
                    alreadyAttemptedParse = true;
                    break;
                // The space is removed by substituting the linearsigma member name, which then
                // goes through the plain parse below.
                case "linear sigma":
                    value = ST_FillMethod.linearsigma.ToString();
                    break;
                // E.g. 3d is looked up only as _3d. value[0] is safe here because the empty check
                // above has already returned for empty text.
                default:
                    // The Visual Basic language forbids declaring enum elements that begin with numeric characters, so
                    // the XML serializer strips these characters when serializing an enum member.
                    if ('0' <= value[0] && value[0] <= '9')
                        alreadyAttemptedParse = true;

                    break;
            }

            T result;
            // When the flag is set, the short-circuit skips the plain attempt; either way result
            // is reassigned by the underscore attempt that follows.
            if (!alreadyAttemptedParse && Utilities.EnumTryParse(value, out result))
                return result;

            if (Utilities.EnumTryParse("_" + value, out result))
                return result;

            // Reached when neither spelling names a member, so unknown text yields defaultValue
            // rather than a value from the enum.
            return defaultValue;
        }

        /// <summary>
        /// Null or empty text returns defaultValue without calling parseMethod. Any other text goes
        /// to parseMethod, and nothing here catches what it throws.
        /// </summary>
        public static T ParseAttributeValue<T>(AttributeValue value, T defaultValue, Func<string, T> parseMethod)
            where T : struct
        {
            if (string.IsNullOrEmpty(value.Value))
                return defaultValue;

            return parseMethod(value.Value);
        }

        /// <summary>
        /// Splits on space, tab, CR and LF and drops empty pieces, so runs of whitespace count
        /// once: ' 1  2 3 ' yields three items, and an empty or all-whitespace string yields an
        /// empty list. A null value throws NullReferenceException at Split.
        /// </summary>
        public static List<T> ParseList<T>(string value, Func<string, T> parseItem)
        {
            List<T> result = new List<T>();

            string[] items = value.Split(new char[] { ' ', '\t', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
            foreach (string item in items)
                result.Add(parseItem(item));

            return result;
        }

        #region Partial Core Schema Component

        #region XML read/write of basic element members

        #region System.Boolean

        /// <summary>
        /// The attribute loop resolves each name but has no cases, so attributes do not change the
        /// result. The numeric readers below follow the same pattern.
        /// </summary>
        protected static void ReadXmlBooleanElement(XmlPartManagerBase partManager, string elementName, out bool value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any unknown attributes to ignore here.
                }
            }

            // bool.TryParse accepts True and False in any letter case, with surrounding whitespace
            // allowed. Any other text, such as a digit, is passed to ST_OnOff.Parse, and its
            // result is cast to bool.
            if (!bool.TryParse(partManager.XmlReadManager.CurrentElementValue, out value))
            {
                value = (bool)ST_OnOff.Parse(partManager.XmlReadManager.CurrentElementValue);
            }
        }

        protected static void WriteXmlBooleanElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, bool value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);
            // bool.ToString gives True or False, so the text is lowercased to the true and false
            // spellings that XML Schema booleans use.
            partManager.XmlWriteManager.WriteValue(value.ToString().ToLowerInvariant());
        }

        #endregion // System.Boolean

        #region System.Byte

        /// <summary>
        /// Parsed as sbyte, so the text must lie in -128 to 127. For example, 200 throws
        /// OverflowException, empty or non-numeric text throws FormatException, and null throws
        /// ArgumentNullException.
        /// </summary>
        protected static void ReadXmlByteElement(XmlPartManagerBase partManager, string elementName, out sbyte value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any unknown attributes to ignore here.
                }
            }


            value = sbyte.Parse(partManager.XmlReadManager.CurrentElementValue, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// The invariant culture keeps the written text readable by the reader above under any
        /// thread culture.
        /// </summary>
        protected static void WriteXmlByteElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, sbyte value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);
            partManager.XmlWriteManager.WriteValue(value.ToString(CultureInfo.InvariantCulture));
        }

        #endregion // System.Byte

        #region System.DateTime

        /// <summary>
        /// An xsi:type attribute is passed to ResolveRawEntityName, but the date itself comes only
        /// from the element text, which is converted by the W3CDTF parser.
        /// </summary>
        protected static void ReadXmlDateTimeElement(XmlPartManagerBase partManager, string elementName, out DateTime value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    case "http://www.w3.org/2001/XMLSchema-instance/type":
                        partManager.XmlReadManager.ResolveRawEntityName(currentAttribute.Value);
                        break;
                }
            }

            value = PackageUtilities.ParseW3CDTFValue(partManager.XmlReadManager.CurrentElementValue);
        }

        /// <summary>
        /// Always writes xsi:type as a qualified name built from three parts: the DcTerms prefix,
        /// the DcTerms URI for the document's conformance, and the local name W3CDTF, which
        /// GetLocalName cuts from its full name. The attribute goes in before the value, since
        /// attributes must precede content.
        /// </summary>
        protected static void WriteXmlDateTimeElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, DateTime value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);

            ST_ConformanceClass conformance = partManager.DocumentManager.Conformance;
            QualifiedNameInfo xmlAttributeType = new QualifiedNameInfo(DcTerms.Instance.NamespacePrefix, DcTerms.Instance.GetNamespaceUri(conformance), GetLocalName("http://purl.org/dc/terms/W3CDTF"));
            partManager.XmlWriteManager.WriteAttribute("http://www.w3.org/2001/XMLSchema-instance/type", xmlAttributeType.ToString());

            partManager.XmlWriteManager.WriteValue(PackageUtilities.DateTimeToW3CDTFValue(value));
        }

        #endregion // System.DateTime

        #region System.Decimal

        /// <summary>
        /// With the invariant culture the period is the decimal separator and the comma is a group
        /// separator, so 1.5 reads as one and a half under any locale, while 1,5 reads as 15.
        /// </summary>
        protected static void ReadXmlDecimalElement(XmlPartManagerBase partManager, string elementName, out decimal value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any unknown attributes to ignore here.
                }
            }


            value = decimal.Parse(partManager.XmlReadManager.CurrentElementValue, CultureInfo.InvariantCulture);
        }

        protected static void WriteXmlDecimalElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, decimal value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);
            partManager.XmlWriteManager.WriteValue(value.ToString(CultureInfo.InvariantCulture));
        }

        #endregion // System.Decimal

        #region System.Double

        /// <summary>
        /// Uses the invariant culture, so 2.5 and exponent forms such as 1e3, giving 1000, parse
        /// the same under every locale; empty text throws FormatException.
        /// </summary>
        protected static void ReadXmlDoubleElement(XmlPartManagerBase partManager, string elementName, out double value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any unknown attributes to ignore here.
                }
            }


            value = double.Parse(partManager.XmlReadManager.CurrentElementValue, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Written with the invariant culture, so 0.5 stays 0.5 even where the locale writes 0,5.
        /// </summary>
        protected static void WriteXmlDoubleElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, double value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);
            partManager.XmlWriteManager.WriteValue(value.ToString(CultureInfo.InvariantCulture));
        }

        #endregion // System.Double

        #region System.Float (float)

        /// <summary>
        /// Parsed as float, so text with more precision than a float holds is rounded to the
        /// nearest float; empty text throws FormatException.
        /// </summary>
        protected static void ReadXmlFloatElement(XmlPartManagerBase partManager, string elementName, out float value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any unknown attributes to ignore here.
                }
            }


            value = float.Parse(partManager.XmlReadManager.CurrentElementValue, CultureInfo.InvariantCulture);
        }

        protected static void WriteXmlFloatElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, float value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);
            partManager.XmlWriteManager.WriteValue(value.ToString(CultureInfo.InvariantCulture));
        }

        #endregion // System.Float (float)

        #region System.Int (int)

        /// <summary>
        /// The text must lie in the int range; e.g. 3000000000 throws OverflowException.
        /// </summary>
        protected static void ReadXmlIntElement(XmlPartManagerBase partManager, string elementName, out int value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any unknown attributes to ignore here.
                }
            }


            value = int.Parse(partManager.XmlReadManager.CurrentElementValue, CultureInfo.InvariantCulture);
        }

        protected static void WriteXmlIntElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, int value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);
            partManager.XmlWriteManager.WriteValue(value.ToString(CultureInfo.InvariantCulture));
        }

        #endregion // System.Int (int)

        #region System.Long (long)

        /// <summary>
        /// The text must lie in the long range; text beyond it throws OverflowException.
        /// </summary>
        protected static void ReadXmlLongElement(XmlPartManagerBase partManager, string elementName, out long value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any unknown attributes to ignore here.
                }
            }


            value = long.Parse(partManager.XmlReadManager.CurrentElementValue, CultureInfo.InvariantCulture);
        }

        protected static void WriteXmlLongElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, long value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);
            partManager.XmlWriteManager.WriteValue(value.ToString(CultureInfo.InvariantCulture));
        }

        #endregion // System.Long (long)

        #region System.Short (short)

        /// <summary>
        /// The text must lie in -32768 to 32767; e.g. 40000 throws OverflowException.
        /// </summary>
        protected static void ReadXmlShortElement(XmlPartManagerBase partManager, string elementName, out short value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any unknown attributes to ignore here.
                }
            }


            value = short.Parse(partManager.XmlReadManager.CurrentElementValue, CultureInfo.InvariantCulture);
        }

        protected static void WriteXmlShortElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, short value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);
            partManager.XmlWriteManager.WriteValue(value.ToString(CultureInfo.InvariantCulture));
        }

        #endregion // System.Short (short)

        #region System.String

        /// <summary>
        /// preserveSpace starts from defaultPreserveSpaceValue, and an xml:space attribute
        /// overrides it: preserve turns it on, and any other value, such as default, turns it off.
        /// Unless space is preserved the text is trimmed, e.g. '  Q3 ' becomes 'Q3'. A null value
        /// stays null.
        /// </summary>
        protected static void ReadXmlStringElement(XmlPartManagerBase partManager, string elementName, out string value, bool defaultPreserveSpaceValue = false)
        {
            bool preserveSpace = defaultPreserveSpaceValue;
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    case "http://www.w3.org/XML/1998/namespace/space":
                        preserveSpace = currentAttribute.Value == "preserve";
                        break;
                }
            }


            value = partManager.XmlReadManager.CurrentElementValue;
            if (value != null && !preserveSpace)
                value = value.Trim();
        }

        /// <summary>
        /// Writes the space-preserve attribute only when defaultPreserveSpaceValue is false and the
        /// value starts or ends with whitespace: ' a' gets it, while 'a b' does not. This lets the
        /// trimming reader return the text unchanged. The callback runs after that attribute and
        /// before the value, the last point at which attributes can still be added. The element is
        /// not ended here.
        /// </summary>
        protected static void WriteXmlStringElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, string value, Action beforeWriteValueCallback = null, bool defaultPreserveSpaceValue = false)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);

            if (!defaultPreserveSpaceValue)
            {
                if (!string.IsNullOrEmpty(value) && (Char.IsWhiteSpace(value[0]) || Char.IsWhiteSpace(value[value.Length - 1])))
                    XmlNamespace.WriteSpacePreserveAttribute(partManager.XmlWriteManager);
            }

            if (beforeWriteValueCallback != null)
                beforeWriteValueCallback();

            partManager.XmlWriteManager.WriteValue(value);
        }

        #endregion // System.String

        #region System.Unsigned.Byte

        /// <summary>
        /// The text must lie in 0 to 255, so -1 or 256 throws OverflowException.
        /// </summary>
        protected static void ReadXmlUnsignedByteElement(XmlPartManagerBase partManager, string elementName, out byte value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any unknown attributes to ignore here.
                }
            }


            value = byte.Parse(partManager.XmlReadManager.CurrentElementValue, CultureInfo.InvariantCulture);
        }

        protected static void WriteXmlUnsignedByteElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, byte value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);
            partManager.XmlWriteManager.WriteValue(value.ToString(CultureInfo.InvariantCulture));
        }

        #endregion // System.Unsigned.Byte

        #region System.Unsigned.Int (uint)

        /// <summary>
        /// Negative text such as -1 throws OverflowException, since uint has no negative values.
        /// </summary>
        protected static void ReadXmlUnsignedIntElement(XmlPartManagerBase partManager, string elementName, out uint value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any unknown attributes to ignore here.
                }
            }


            value = uint.Parse(partManager.XmlReadManager.CurrentElementValue, CultureInfo.InvariantCulture);
        }

        protected static void WriteXmlUnsignedIntElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, uint value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);
            partManager.XmlWriteManager.WriteValue(value.ToString(CultureInfo.InvariantCulture));
        }

        #endregion // System.Unsigned.Int (uint)

        #region System.Unsigned.Long (ulong)

        /// <summary>
        /// Accepts 0 up to 18446744073709551615; negative or larger text throws OverflowException.
        /// </summary>
        protected static void ReadXmlUnsignedLongElement(XmlPartManagerBase partManager, string elementName, out ulong value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any unknown attributes to ignore here.
                }
            }


            value = ulong.Parse(partManager.XmlReadManager.CurrentElementValue, CultureInfo.InvariantCulture);
        }

        protected static void WriteXmlUnsignedLongElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, ulong value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);
            partManager.XmlWriteManager.WriteValue(value.ToString(CultureInfo.InvariantCulture));
        }

        #endregion // System.Unsigned.Long (ulong)

        #region System.Unsigned.Short (ushort)

        /// <summary>
        /// The text must lie in 0 to 65535; e.g. 70000 throws OverflowException.
        /// </summary>
        protected static void ReadXmlUnsignedShortElement(XmlPartManagerBase partManager, string elementName, out ushort value)
        {
            foreach (AttributeValue currentAttribute in partManager.XmlReadManager.CurrentElementAttributes)
            {
                QualifiedNameInfo attributeName = currentAttribute.AttributeName;
                switch (attributeName.GetStrictQualifiedName(partManager.DocumentManager))
                {
                    // Put any unknown attributes to ignore here.
                }
            }


            value = ushort.Parse(partManager.XmlReadManager.CurrentElementValue, CultureInfo.InvariantCulture);
        }

        protected static void WriteXmlUnsignedShortElement(XmlPartManagerBase partManager, string elementName, string defaultPrefix, ushort value)
        {
            partManager.XmlWriteManager.WriteStartElement(elementName, defaultPrefix);
            partManager.XmlWriteManager.WriteValue(value.ToString(CultureInfo.InvariantCulture));
        }

        #endregion // System.Unsigned.Short (ushort)

        #endregion // XML read/write of basic element members

        #endregion // Partial Core Schema Component
    }
}
