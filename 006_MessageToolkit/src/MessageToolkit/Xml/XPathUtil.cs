using System;
using System.Xml;
using System.Xml.XPath;
using MessageToolkit.Log;

namespace MessageToolkit.Xml {

    /// <summary>
    /// XPath helpers that log and return a fallback for a null document. Only some of them guard
    /// against a missing match.
    /// </summary>
    public class XPathUtil {

		/// <summary>
		/// Check if a node with the specified contents exists in the provided XML structure.
		/// </summary>
		/// <param name="xml">Document to search within for match (XMLDoc)</param>
		/// <param name="xpath">XPath query that will be executed against the XML doc</param>
		/// <returns></returns>
		public static bool XmlXpathMatch(XmlDocument xml, string xpath)
		{
			if (XmlXpathNodeGet(xml, xpath) != null)
			{
				return true;
			}
			
			return false;			
		}

		/// <summary>
		/// Gets a specific node from the provided XML structure.
		/// </summary>
		/// <param name="xml">Document to get node from (XMLDoc)</param>
		/// <param name="xpath">XPath query that will be executed against the XML doc</param>
		/// <returns></returns>
		public static XmlNode XmlXpathNodeGet(XmlDocument xml, string xpath)
		{

			if (xml == null)
			{
				Logger.Warn("XPathUtil - XmlXpathNodeGet", "xmlDoc = null in XmlXpathNodeGet");
				return null;
			}
			
			XmlNode node = null;;
			try
			{
				// An invalid XPath is logged and returns null, the same as no match, so callers
				// cannot tell the two apart.
				node = xml.SelectSingleNode(xpath);
			}
			catch (XPathException e)
			{
				Logger.Warn("XPathUtil - XmlXpathNodeGet", "Illegal xpath: " + xpath + "\n" + e.Message);
				return null;
			}
			return node;				
		}

        public static string XmlXPathNodeValue_String(XmlDocument xml, string xpath)
		{
            if (xml == null)
            {
                Logger.Warn("XPathUtil - XmlXPathNodeValue_String", "xmlDoc = null in XmlXPathNodeValue_String");
                return "";
            }
			// The XPath must match or this call throws. InnerXml keeps markup escaped, so "&"
			// comes back as "&amp;".
			return xml.SelectSingleNode(xpath).InnerXml.Replace("&#x0;", "");
		}

		public static int XmlXPathNodeValue_Int(XmlDocument xml, string xpath)
		{
            if (xml == null)
            {
                Logger.Warn("XPathUtil - XmlXPathNodeValue_Int", "xmlDoc = null in XmlXPathNodeValue_Int");
                return -1;
            }
            var innerXml = xml.SelectSingleNode(xpath).InnerXml;
            // Empty text gives -1, as does a null document, so -1 cannot be told apart from a
            // stored "-1". Non-numeric text throws FormatException.
            return (innerXml == "") ? -1 : int.Parse(innerXml);
		}

		/// <summary>
		/// Removes a node based in xpath example "/yourrootel/subel/element"
		/// Note that the "Default"-element must be included in your specification.
		/// Note that this function will return null if the doc doesn't exist, and the unchanged doc if the specified XPath can't be found/removed
		/// </summary>
		public static XmlDocument RemoveNode(XmlDocument xml, string xPath)
		{

			if (xml == null)
			{
				Logger.Warn("XPathUtil - RemoveNode", "xmlDoc = null in RemoveNode");
				return null;
			}

			XmlDocument ret = xml;
			try
			{
				// Any failure, including no match, returns the document unchanged.
				XmlNode node = xml.SelectSingleNode(xPath);
				node.ParentNode.RemoveChild(node);

			}
			catch (Exception)
			{
				return ret;
			}
			return xml;
		}
    }
}
