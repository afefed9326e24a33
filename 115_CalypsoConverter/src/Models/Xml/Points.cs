/*
 * Holds a hit-point list and a path list. The numberOfPoints attribute is read separately and is
 * never checked against the count of either list.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace CalypsoConverter.Models.Xml
{
    public class Points
    {
        [XmlAttribute("numberOfPoints")]
        public int numberOfPoints { get; set; }
        [XmlAttribute("referencesystem")]
        public string referencesystem { get; set; }
        [XmlElement(ElementName = "hitpoint")]
        public List<string> points { get; set; }
        [XmlElement(ElementName = "path")]
        public List<Path> paths { get; set; }
    }
}
