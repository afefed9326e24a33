/*
 * Typed, labelled list of points, serialized as two attributes plus repeated, unwrapped Point
 * elements.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace CalFileCreator.Models
{
    public class Record
    {
        [XmlAttribute("type")]
        public string type { get; set; }
        [XmlAttribute("label")]
        public string label { get; set; }

        [XmlElement(ElementName = "Point")]
        public List<Point> points { get; set; }

        public Record()
        {
            // Keeps points from being null after construction.
            points = new List<Point>();
        }
    }
}
