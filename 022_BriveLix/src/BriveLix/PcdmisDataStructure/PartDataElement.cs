/*
 * Part header for a run record: names, revision, serial number, units, stats count, identifiers
 * and data source, all as XML attributes. The boolean MinusTolerancesShowNegative is kept in code
 * and mapped to text for XML through XMLMinusTolerancesShowNegative, because the serializer writes
 * that string form in its place. Units is written by enum name, MM or INCH.
 */
using System;
using System.Xml.Serialization;

namespace BriveLix.PcdmisDataStructure
{
    [SerializableAttribute()]
    public class PartDataElement
    {

        [XmlAttribute()]
        public string PartName { get; set; }

        [XmlAttribute()]
        public string RevisionNumber { get; set; }

        [XmlAttribute()]
        public string SerialNumber { get; set; }

        [XmlAttribute()]
        public UnitsEnum Units { get; set; }

        [XmlAttribute()]
        public Int32 StatsCount { get; set; }

        [XmlAttribute()]
        public string GUID { get; set; }

        [XmlAttribute()]
        public string Version { get; set; }

        [XmlAttribute()]
        public string Schema { get; set; }

        [XmlAttribute()]
        public string MeasurementRoutine { get; set; }

        /// <summary>
        /// Ignored by XmlSerializer; the string property below carries it.
        /// </summary>
        [XmlIgnore()]
        public Boolean MinusTolerancesShowNegative { get; set; }

        [XmlAttribute("MinusTolerancesShowNegative")]
        public string XMLMinusTolerancesShowNegative
        {
            get
            {
                if (this.MinusTolerancesShowNegative == false)
                    return "False";
                else
                    return "True";
            }
            // Compared case-insensitively, so "true" or "TRUE" give true. Any other text,
            // including a missing attribute, gives false.
            set
            {
                this.MinusTolerancesShowNegative = (String.Compare(value, "True", true) == 0);
            }
        }
        
        [XmlAttribute()]
        public string DataSource { get; set; }

    }

}
