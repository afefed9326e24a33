/*
 * Describes the measured part, with its name, revision, serial number, units, statistics count and
 * data source, as attributes of the transaction's part element.
 */
using System;
using System.Xml.Serialization;
using BriveLix.PcdmisDataStructure;

namespace ExcelFormReport.Models.PcdmisDataStructure
{
    [System.Serializable]
    public class PartDataElement
    {
        [XmlAttribute]
        public string PartName
        {
            get;
            set;
        }

        [XmlAttribute]
        public string RevisionNumber
        {
            get;
            set;
        }

        [XmlAttribute]
        public string SerialNumber
        {
            get;
            set;
        }

        [XmlAttribute]
        public UnitsEnum Units
        {
            get;
            set;
        }

        [XmlAttribute]
        public int StatsCount
        {
            get;
            set;
        }

        [XmlAttribute]
        public string GUID
        {
            get;
            set;
        }

        /// <summary>
        /// Ignored by the serializer; the string property below carries it.
        /// </summary>
        [XmlIgnore]
        public bool MinusTolerancesShowNegative
        {
            get;
            set;
        }

        /// <summary>
        /// The serializer's own bool handling writes lower case and rejects "True" on reading, so
        /// this property writes "True" or "False" itself.
        /// </summary>
        [XmlAttribute("MinusTolerancesShowNegative")]
        public string XMLMinusTolerancesShowNegative
        {
            get
            {
                if (!this.MinusTolerancesShowNegative)
                {
                    return "False";
                }

                return "True";
            }

            set
            {
                // The comparison ignores case, so "TRUE" or "true" give true, while anything else,
                // including null or "1", gives false.
                this.MinusTolerancesShowNegative = String.Compare(value, "True", true) == 0;
            }
        }

        [XmlAttribute]
        public string DataSource
        {
            get;
            set;
        }
    }
}
