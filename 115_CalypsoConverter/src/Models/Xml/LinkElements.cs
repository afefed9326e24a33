/*
 * Keeps two flat lists of names, read in document order from repeated <feature> and <dimension>
 * children.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace CalypsoConverter.Models.Xml
{
    public class LinkElements
    {
        [XmlElement(ElementName = "feature")]
        public List<string> Features { get; set; }
        [XmlElement(ElementName = "dimension")]
        public List<string> Dimensions { get; set; }
    }
}
