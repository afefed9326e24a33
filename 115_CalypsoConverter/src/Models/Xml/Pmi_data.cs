/*
 * Collects repeated <pmi> elements, without a wrapper, into Pmis in document order.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using CalypsoConverter.Models.Xml;

namespace CalypsoConverter.Models.Xml
{
    public class Pmi_data
    {
        [XmlElement(ElementName = "pmi")]
        public List<Pmi> Pmis { get; set; }
    }
}
