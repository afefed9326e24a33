/*
 * Command entry with two integer settings, DegreeMinSecond and Precision, and a temperature unit,
 * all written as XML attributes.
 */
using System;
using System.Xml.Serialization;

namespace BriveLix.PcdmisDataStructure
{
    public class GlobalsElement : CommandElement
    {
        [XmlAttribute()]
        public Int32 DegreeMinSecond { get; set; }

        [XmlAttribute()]
        public Int32 Precision { get; set; }

        [XmlAttribute()]
        public TemperatureUnitEnum Temperature { get; set; }

    }

}
