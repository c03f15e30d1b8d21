using System;
using System.Xml;
using System.Text;
using System.Xml.Serialization;
using System.IO;
using System.Xml.Linq;
using MessageToolkit.Log;

namespace MessageToolkit.Xml
{
	/// <summary>
	/// Static helpers that convert between objects, strings and XmlDocument, and read or edit nodes
	/// by XPath.
	/// </summary>
	public class XmlUtils
	{
		#region Convert XmlDocument from/to object/String-representation

		/// <summary>
		/// Converts an object to an XML doucment representation
		/// </summary>
		/// <param name="obj"></param>
		/// <returns>XmlDocument</returns>
		public static XmlDocument XmlFromObject(object obj)
		{
			// The object is serialized to text and parsed again. If parsing fails, an empty
			// document is returned, as in XmlFromString.
			return XmlFromString(XmlStringFromObject(obj));
		}

		/// <summary>
		/// Converts an object to an XML String representation
		/// </summary>
		/// <param name="obj"></param>
		/// <returns>XmlString</returns>
		public static string XmlStringFromObject(object obj)
		{
			XmlSerializer serializer = new XmlSerializer(obj.GetType());
            string retVal = string.Empty;
			using (StringWriter textWriter = new StringWriter())
			{
				using (XmlWriter writer = XmlWriter.Create(textWriter))
				{
					// The serializer writes straight to the StringWriter, so the text carries the
					// UTF-16 declaration that a StringWriter reports.
					serializer.Serialize(textWriter, obj);
                    retVal = textWriter.ToString();
				}
			}
            return retVal;
		}

		/// <summary>
		/// Converts a String to an XML doucment representation
		/// <param name="xmlstring"></param>
		/// <returns>XmlDocument</returns>
		/// </summary>
		public static XmlDocument XmlFromString(string xmlstring)
		{
			XmlDocument retVal = new XmlDocument();
			// With no resolver, loading never fetches external DTDs or entities.
			retVal.XmlResolver = null;
			try
			{
				retVal.LoadXml(xmlstring);
			}
			catch (XmlException e)
			{
				// Malformed input is only logged. The returned document is empty and has no
				// DocumentElement, so callers must check before use.
				Logger.Warn("XmlUtil - XmlFromString", e.Message + "\n\n" + xmlstring);
			}
			return retVal;
		}

		/// <summary>
		/// Converts a an XmlDocument to a string
		/// <param name="xml"></param>
		/// <returns>string</returns>
		/// </summary>
		public static string StringFromXml(XmlDocument xml)
		{
			StringBuilder sb = new StringBuilder();
			StringWriter sw = new StringWriter(sb);
			XmlTextWriter xw = null;
			try
			{
				xw = new XmlTextWriter(sw);
				xw.Formatting = Formatting.Indented;
				xml.WriteTo(xw);
			}
			finally
			{
				if (xw != null)
					xw.Close();
			}
			return sb.ToString();
		}

		/// <summary>
		/// Class Constructor(s)
		/// </summary>
		public XmlUtils()
		{
		}

		#endregion

		#region Xml Node manipulation

		/// <summary>
		/// Gets a node's value based in xpath example "/yourrootel/subel/element[Attribute='value'] or alternatively "/yourrootel/subel/element[2]""
		/// Note that the "Default"-element must be included in your specification. 
		/// </summary>
		public static string GetNodeValue(XmlDocument xml, string xpathNodeName)
		{
			XmlNode node = null;
			node = xml.SelectSingleNode(xpathNodeName);
            if (node != null)
            {
                return node.InnerText;
            }

            return string.Empty;
		}

		/// <summary>
		/// Sets a node's value based in xpath example "/yourrootel/subel/element[Attribute='value'] or alternatively "/yourrootel/subel/element[2]""
		/// Note that the "Default"-element must be included in your specification. 
		/// </summary>
		public static void SetNodeValue(XmlDocument xml, string xpathNodeName, string value)
		{
			XmlNode node = null;
			node = xml.SelectSingleNode(xpathNodeName);
			if (node != null)
				node.InnerText = value;
		}

		/// <summary>
		/// Sets a node's value based in xpath example "/yourrootel/subel/element" accepting multiple matches and sets the one specified in @matchNr
		/// </summary>
		public static void SetNodeValue(XmlDocument xml, string xpathNodeName, string value, int matchNr)
		{
			XmlNode node = null;
			// matchNr is 1-based, so 2 selects the second match. A number past the last match
			// yields null, and nothing is set.
			node = xml.SelectNodes(xpathNodeName)[matchNr - 1];
			if (node != null)
				node.InnerText = value;
		}

		/// <summary>
		/// Sets a node's attribute based in xpath example "/yourrootel/subel/element[Attribute='value']"
		/// Note that the "Default"-element must be included in your specification. 
		/// </summary>
		public static void SetNodeAttribute(XmlDocument xml, string xpathNodeName, string attributeName, string value)
		{
			XmlNode node = null;
			node = xml.SelectSingleNode(xpathNodeName);
			if (node != null)
			{
				XmlAttributeCollection attrColl = node.Attributes;
				foreach (XmlAttribute a in node.Attributes)
				{
					// Only an attribute that already exists is changed. A missing one is not
					// added.
					if (a.Name.CompareTo(attributeName) == 0)
					{
						a.Value = value;
						break;
					}

				}
			}
		}

		/// <summary>
		/// Returns a default XmlDocument containing a root element "default" inlcuding a child element "dummy" - used when the desired XML docuemnt isn't available
		/// </summary>
		/// <returns></returns>
		public static XmlDocument GetDefaultXmlDoc()
		{
			return XmlFromString("<Default><Dummy/></Default>");
		}

		/// <summary>
		/// Adds a node based in xpath example "/yourrootel/subel/element" - new node will be inserted as the last child of "/yourrootel/subel"
		/// Note that the "Default"-element must be included in your specification. The new node element specification can be retreived with: "XmlFromString(your xml string).DocumentElement" 
		/// </summary>
		public static XmlDocument AddNode(XmlDocument xml, string xpathParentNodeName, XmlNode newNode)
		{
			XmlNode parentNode = xml.SelectSingleNode(xpathParentNodeName);
			// A deep import keeps the node, its attributes and its children.
			XmlNode importedNode = xml.ImportNode(newNode, true);
			// The parent XPath must match. Otherwise parentNode is null and this call throws.
			parentNode.AppendChild(importedNode);
			return xml;
		}

		/// <summary>
		/// Sets a removes a node based in xpath example "/yourrootel/subel/element"
		/// Note that the "Default"-element must be included in your specification. 
		/// </summary>
		public static void RemoveNode(XmlDocument xml, string xpathNodeName)
		{
			XmlNode node = null;
			node = xml.SelectSingleNode(xpathNodeName);
			// The XPath must match. Otherwise node is null and this line throws.
			node.ParentNode.RemoveChild(node);
		}

		/// <summary>
		/// Removes all empty elements from an XML doc
		/// </summary>
		public static XmlDocument RemoveAllEmptyElements(XmlDocument xml)
		{
			// Starting at FirstChild and following siblings covers the whole document, including a
			// leading declaration.
			RemoveAllEmptyElements(xml.FirstChild);
			return xml;
		}

		/// <summary>
		/// Helper function as recursion support for RemoveAllEmptyElements
		/// </summary>
		private static void RemoveAllEmptyElements(XmlNode node)
		{
			while (node != null)
			{
				XmlNode nextNode = node;
				// Children are cleaned first, so an element whose children were all empty is
				// removed in the same pass. For example, <a><b/></a> loses b, then a.
				RemoveAllEmptyElements(node.FirstChild);
				// The sibling is read before the current node can be removed, so the walk
				// continues after a removal.
				node = node.NextSibling;

				// Only elements are removed. Those carrying attributes are kept even when empty.
				if (XmlNodeType.Element == nextNode.NodeType &&
					string.Empty == nextNode.InnerXml &&
					nextNode.Attributes.Count == 0)
				{
					nextNode.ParentNode.RemoveChild(nextNode);
				}
			}
		}
		#endregion

		#region Pretty XML
		/// <summary>
		/// Used to create a nice readable string from an XML string
		/// </summary>
		/// <param name="xml">XML source in string representation</param>
		/// <returns>Reformatted XML string</returns>
		public static string PrettyXml(string xml)
		{
			var stringBuilder = new StringBuilder();
            
			try
			{
				// NUL characters, raw or as the character reference, are rejected by the XML
				// parser, so they are stripped before parsing.
				xml = xml.Replace('\0'.ToString(), "").Replace("&#x0;", "");

				var element = XElement.Parse(xml);
				var settings = new XmlWriterSettings();
				settings.OmitXmlDeclaration = true;
				settings.Indent = true;

				using (var xmlWriter = XmlWriter.Create(stringBuilder, settings))
				{
					element.Save(xmlWriter);
				}
			}
			catch (XmlException e)
			{
				Logger.Warn("XmlUtil - PrettyXml", e.Message + "\nAttempted to handle XML:\n" + xml);
				// On a parse failure the input is returned unformatted, with the NULs already
				// removed.
				return xml;
			}
			return stringBuilder.ToString();
		}
		#endregion
	}
}
