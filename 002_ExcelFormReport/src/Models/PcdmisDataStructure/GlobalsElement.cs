/*
 * Command element carrying the report's global settings: the DegreeMinSecond and Precision
 * integers and the temperature unit, each as an XML attribute.
 */
using System.Xml.Serialization;
using BriveLix.PcdmisDataStructure;

namespace ExcelFormReport.Models.PcdmisDataStructure
{
    [System.Serializable]
    public class GlobalsElement : CommandElement
    {
        [XmlAttribute]
        public int DegreeMinSecond
        {
            get;
            set;
        }

        [XmlAttribute]
        public int Precision
        {
            get;
            set;
        }

        [XmlAttribute]
        public TemperatureUnitEnum Temperature
        {
            get;
            set;
        }
    }
}
