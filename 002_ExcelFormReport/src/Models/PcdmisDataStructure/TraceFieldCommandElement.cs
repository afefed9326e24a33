/*
 * Extends CommandElement with a trace field's name and value, both serialized as XML attributes.
 */
using System.Xml.Serialization;

namespace ExcelFormReport.Models.PcdmisDataStructure
{
    public class TraceFieldCommandElement : CommandElement
    {
        [XmlAttribute()]
        public string Name { get; set; }

        [XmlAttribute()]
        public string Value { get; set; }

    }

}
