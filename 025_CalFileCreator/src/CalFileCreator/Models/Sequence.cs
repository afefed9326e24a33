using System.Collections.Generic;
using System.Xml.Serialization;

namespace CalFileCreator.Models
{
    /// <summary>
    /// Root of the .CAL file (written by CalibrationFileCreator with XmlSerializer): the routine's name as an
    /// attribute, then one Record element per measured feature or scan, in routine order.
    /// </summary>
    [XmlRoot("Sequence")]
    public class Sequence
    {
        [XmlAttribute("name")]
        public string name { get; set; }

        [XmlElement(ElementName = "Record")]
        public List<Record> records { get; set; }

        public Sequence()
        {
            records = new List<Record>();
        }
    }
}
