using System;
using System.Xml;
using System.Xml.XPath;

namespace OAuthClient
{
   class XmlExtractFunction : ArgumentCheckedFunction {

     public XmlExtractFunction() : base("XML_EXTRACT", 16, 2, 3) { }

     /// <summary>
     /// Extracts the text from the specified elements of an XML fragment.
     /// <code>
     /// Syntax:
     ///   XML_EXTRACT (xml_data, selectors [,delimiter])
     /// Input:
     ///   xml_data: an XML fragment
     ///   selectors: an XPath expression
     ///   delimiter: the character to delimit the separate values with
     /// </code>
     /// </summary>
     ///
     /// <param name="args">Function arguments</param>
     /// <returns>A delimiter-separated value of the result.</returns>
     ///
     public override object Evaluate(object[] args) {
         this.ValidateArguments(args);

         // Only the XML argument is checked for null; a null selector becomes empty text and skips
         // extraction.
         if (args[0] == null) {
            throw ErrorFactory.U("Function", ErrorFactory.v("The parameter is not a valid value."));
         }

         string xml = Converter.ConvertToText(args[0], null);
         string selectors = Converter.ConvertToText(args[1], null);

         string delimiter = "";
         // The delimiter is read only when all three arguments are supplied.
         bool bool5 = args.Length < this.GetMaxArgs();
         if (!bool5) {
            delimiter = Converter.ConvertToText(args[2], null);
         }

         StringList results = new StringList();
         string theDelimiter = ",";
         // An empty selector skips parsing and returns an empty string.
         bool NJ = StringHelper.IsNullOrEmpty(selectors);
         if (!NJ)  {
            bool5 = StringHelper.IsNullOrEmpty(delimiter);
            if (!bool5) {
               theDelimiter = delimiter;
            }

            try {
               XmlDocument aDocument = new XmlDocument();
               // A null resolver stops the document loader from fetching external entities or DTDs
               // while parsing.
               aDocument.XmlResolver = null;
               aDocument.LoadXml(xml);
               XmlNode root = aDocument.DocumentElement;

               XmlNodeList nodes = root.SelectNodes(selectors);
               foreach (XmlNode node in nodes) {
                  results.Add(node.InnerText);
               }
            } catch (Exception ex) {
               throw ErrorFactory.U("Function",
                 ErrorFactory.v("{0}  For xpath = {1}.", new string[] { StringHelper.MessageOrEmpty(ex), selectors }));
            }
         }

         StringList joinedParams = new StringList();
         joinedParams.Add(results);
         // Joins each selected node's InnerText with the delimiter, which defaults to a comma; for
         // two nodes "a" and "b" the result is "a,b".
         string returnValue = StringHelper.DS(joinedParams, theDelimiter, false);
         object bool7 = returnValue;
         return bool7;
     }
  }
}
