/*
 * One item placed in a cell of the layout XML, with its Group, Key, Name, Row and Column all
 * written as attributes.
 */
using System;
using System.Xml.Serialization;

namespace ExcelFormReport.Models
{
    [Serializable]
    public class LayoutData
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
