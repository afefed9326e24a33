/*
 * Gathers repeated <me> elements, without a wrapper, into MeList in document order.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace CalypsoConverter.Models.Xml
{
    public class Me_data
    {
        [XmlElement(ElementName = "me")]
        public List<Me> MeList { get; set; }
    }
}
