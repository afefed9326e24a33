/*
 * Holds one dimension result as XML attributes: identifiers, feature references, and the nominal,
 * measured, tolerance and deviation numbers. Two values go through string or integer proxies that
 * the serializer can write. The dimension type is stored as its integer under the attribute
 * "Type". The nullable bonus is carried as invariant-culture text, so a missing bonus omits the
 * attribute.
 */
using System.Globalization;
using System.Xml.Serialization;
using BriveLix.PcdmisDataStructure;


namespace ExcelFormReport.Models.PcdmisDataStructure
{
    public class DimensionCommandElement : CommandElement
    {
        /// <summary>
        /// Enum attributes are written and read by member name, so text that matches no member
        /// makes deserialization fail.
        /// </summary>
        [XmlAttribute]
        public OutputModeEnum OutputMode
        {
            get;
            set;
        }

        [XmlAttribute]
        public string DimensionID
        {
            get;
            set;
        }

        [XmlAttribute]
        public string Units
        {
            get;
            set;
        }

        [XmlAttribute]
        public string UIDHighPart
        {
            get;
            set;
        }

        [XmlAttribute]
        public string UIDLowPart
        {
            get;
            set;
        }

        /// <summary>
        /// Ignored by the serializer; XMLDimensionType carries it.
        /// </summary>
        [XmlIgnore]
        public DimensionTypeEnum DimensionType
        {
            get;
            set;
        }

        /// <summary>
        /// Casts in both directions without checking, so an integer with no matching enum member is
        /// still stored and written back unchanged.
        /// </summary>
        [XmlAttribute("Type")]
        public int XMLDimensionType
        {
            get
            {
                return (int)this.DimensionType;
            }

            set
            {
                this.DimensionType = (DimensionTypeEnum)value;
            }
        }

        [XmlAttribute]
        public string GDT_SYMBOL
        {
            get;
            set;
        }

        [XmlAttribute]
        public string FeatureID
        {
            get;
            set;
        }

        [XmlAttribute]
        public string FeatureID2
        {
            get;
            set;
        }

        [XmlAttribute]
        public string FeatureID3
        {
            get;
            set;
        }

        [XmlAttribute]
        public string Axis
        {
            get;
            set;
        }

        [XmlAttribute]
        public string SegName
        {
            get;
            set;
        }

        /// <summary>
        /// Double attributes use the serializer's culture-independent number format, so a decimal
        /// point is written whatever the machine culture.
        /// </summary>
        [XmlAttribute]
        public double Nominal
        {
            get;
            set;
        }

        [XmlAttribute]
        public double Measured
        {
            get;
            set;
        }

        [XmlAttribute]
        public double Deviation
        {
            get;
            set;
        }

        [XmlAttribute]
        public double PlusTol
        {
            get;
            set;
        }

        [XmlAttribute]
        public double MinusTol
        {
            get;
            set;
        }

        [XmlAttribute]
        public double Max
        {
            get;
            set;
        }

        [XmlAttribute]
        public double Min
        {
            get;
            set;
        }

        [XmlAttribute]
        public double OutOfTolerance
        {
            get;
            set;
        }

        /// <summary>
        /// Null means no bonus was recorded; only BonusValue reaches the XML.
        /// </summary>
        [XmlIgnore]
        public double? Bonus
        {
            get;
            set;
        }

        /// <summary>
        /// A nullable double cannot be mapped to an XML attribute, so this string carries Bonus;
        /// returning null makes the serializer leave the attribute out.
        /// </summary>
        [XmlAttribute(AttributeName = "Bonus")]
        public string BonusValue
        {
            get
            {
                if (Bonus == null)
                {
                    return null;
                }
                else
                {
                    return Bonus.Value.ToString(CultureInfo.InvariantCulture);
                }
            }

            set
            {
                double bonusValue;
                double? result;
                // Missing or unparsable text gives null rather than an error. Both directions use
                // the invariant culture, so 0.25 is written as "0.25" on every machine.
                if (!double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out bonusValue))
                {
                    result = null;
                }
                else
                {
                    result = bonusValue;
                }
                this.Bonus = result;
            }
        }

        [XmlAttribute]
        public string ControlFrameString
        {
            get;
            set;
        }
    }
}
