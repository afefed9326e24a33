/*
 * Holds one dimension row of a measurement as XML attributes: identifiers, owner and feature
 * references, axis, and the numeric nominal, measured, tolerance and limit values. The dimension
 * type is kept as an enum in code but travels through XML as its integer under the attribute name
 * Type. ExecutionTransaction reads these rows to find true-position and datum-frame entries and
 * rewrites PlusTol and MinusTol on the matching X, Y and Z rows.
 */
using System;
using System.Xml.Serialization;
using BriveLix.PcdmisDataStructure;

namespace BriveLix.PcdmisDataStructure
{
    public class DimensionCommandElement : CommandElement
    {
        [XmlAttribute()]
        public OutputModeEnum OutputMode { get; set; }

        [XmlAttribute()]
        public string DimensionID { get; set; }

        /// <summary>
        /// The UID and owner UID halves stay strings, so they are written and compared as text
        /// rather than as numbers.
        /// </summary>
        [XmlAttribute()]
        public string UIDHighPart { get; set; }

        [XmlAttribute()]
        public string UIDLowPart { get; set; }

        [XmlAttribute()]
        public string OwnerUIDHighPart { get; set; }

        [XmlAttribute()]
        public string OwnerUIDLowPart { get; set; }

        /// <summary>
        /// Ignored by XmlSerializer; XMLDimensionType below carries the same value.
        /// </summary>
        [XmlIgnore()]
        public DimensionTypeEnum DimensionType { get; set; }
        
        /// <summary>
        /// Writes the enum's number, e.g. DIMENSION_TRUE_DIAM_LOCATION becomes Type="1209". On
        /// read, any integer is cast without a check, so a number with no named member still loads.
        /// 1105 is shared by DIMENSION_PROFILE and DIMENSION_PROFILE_SURFACE, so the two cannot be
        /// told apart after a round trip.
        /// </summary>
        [XmlAttribute("Type")]
        public Int32 XMLDimensionType
        {
            get
            {
                return (Int32)DimensionType;
            }
            set
            {
                DimensionType = (DimensionTypeEnum)value;
            }
        }
        
        [XmlAttribute()]
        public string GDT_SYMBOL { get; set; }

        [XmlAttribute()]
        public string FeatureID { get; set; }

        [XmlAttribute()]
        public string FeatureID2 { get; set; }

        [XmlAttribute()]
        public string FeatureID3 { get; set; }

        [XmlAttribute()]
        public string Axis { get; set; }

        [XmlAttribute()]
        public string SegName { get; set; }

        [XmlAttribute()]
        public Double Nominal { get; set; }

        [XmlAttribute()]
        public Double Measured { get; set; }

        [XmlAttribute()]
        public Double Bonus { get; set; }

        [XmlAttribute()]
        public Double OutOfTolerance { get; set; }

        /// <summary>
        /// For X, Y and Z rows, recalculateTolerancesOfAxisForTpDimension overwrites this and
        /// MinusTol with half of the linked true-position or datum-frame tolerance.
        /// </summary>
        [XmlAttribute()]
        public Double PlusTol { get; set; }

        [XmlAttribute()]
        public Double MinusTol { get; set; }

        [XmlAttribute()]
        public Double Max { get; set; }

        [XmlAttribute()]
        public Double Min { get; set; }

        [XmlAttribute()]
        public string Units { get; set; }


        [XmlAttribute()]
        public string FormType { get; set; }


    }


}
