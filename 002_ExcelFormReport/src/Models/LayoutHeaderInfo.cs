/*
 * One header cell entry in the layout XML, storing Group, Key, Name, Row and Column as attributes.
 */
using System;
using System.Xml.Serialization;

namespace ExcelFormReport.Models
{
    [Serializable]
    public class LayoutHeaderInfo 
    {
        [XmlAttribute]
        public string Group { get; set; }

        [XmlAttribute]
        public string Key { get; set; }

        [XmlAttribute]
        public string Name { get; set; }

        [XmlAttribute]
        public int Row { get; set; }

        [XmlAttribute]
        public int Column { get; set; }
    }
}
