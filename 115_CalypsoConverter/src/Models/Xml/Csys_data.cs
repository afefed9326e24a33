/*
 * Collects repeated <csys> elements, with no wrapper, into CsysList in document order.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using CalypsoConverter.Models.Xml;

namespace CalypsoConverter.Models.Xml
{
    public class Csys_data
    {
        [XmlElement(ElementName = "csys")]
        public List<Csys> CsysList { get; set; }
    }
}
