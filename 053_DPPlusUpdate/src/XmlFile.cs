/*
 * Null-tolerant helpers over LINQ to XML that look up direct child elements and read or set their
 * attributes. The read helpers return the caller's default instead of throwing when a node, child
 * or attribute is absent. RetrieveElement is the exception that changes the tree, because it
 * appends a missing element.
 */
using System.Xml.Linq;
using System;
using System.Xml.XPath;

namespace DPPlusUpdate
{
    public class XMLFile
    {

        //
        // 关于节点方面的处理
        //
        #region node

        public static XElement FindElement(XContainer parent, XName name)
        {
            if (parent == null)
            {
                return null;
            }
            // Element matches only direct children, not deeper descendants, and returns the first
            // match.
            XElement node = parent.Element(name);
            return node;
        }

        public static XElement RetrieveElement(XContainer parent, XName name)
        {
            if (parent == null)
            {
                return null;
            }

            XElement node = parent.Element(name);
            if (node == null)
            {
                // The new empty element is added to the parent, so later saves of the document
                // will include it.
                node = new XElement(name);
                parent.Add(node);
            }

            return node;
        }

        public static string ReadAttributeValue(XElement node, XName attrName, string defaultValue)
        {
            if (node == null)
            {
                return defaultValue;
            }

            XAttribute attr = node.Attribute(attrName);
            if (attr != null)
            {
                return attr.Value;
            }
            return defaultValue;
        }

        /// <summary>
        /// For example, GlobalSettings with a child &lt;DirectoryForStatsFiles Value="X"/&gt;
        /// yields "X"; if either the child or the attribute is missing, the default is returned.
        /// </summary>
        public static string ReadAttributeValue(XElement node, XName subEleName, XName attrName, string defaultValue)
        {
            if (node == null)
            {
                return defaultValue;
            }

            XElement subelement = node.Element(subEleName);
            if (subelement == null)
            {
                return defaultValue;
            }

            return ReadAttributeValue(subelement, attrName, defaultValue);
        }

        public static void WriteAttributeValue(XElement node, XName attrName, object attrValue)
        {
            // SetAttributeValue adds or replaces the attribute, and a null value removes it.
            node.SetAttributeValue(attrName, attrValue);
        }
        #endregion
    }
}
