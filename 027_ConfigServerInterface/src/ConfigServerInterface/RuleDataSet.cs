/*
 * An abstract base for rule tables: a RuleType tag, a list of records, and EvaluateRule for
 * subclasses to implement. XmlInclude lets XmlSerializer write and read
 * ReferenceComparisonRuleDataSet through properties typed as RuleDataSet.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace ConfigServerInterface
{
    [XmlInclude(typeof(ReferenceComparisonRuleDataSet))]
    public abstract class RuleDataSet
    {
        /// <summary>
        /// A public field written as an XML attribute. It starts as None here, and subclass
        /// constructors replace it with their own type.
        /// </summary>
        [System.Xml.Serialization.XmlAttribute("RuleType")]
        public EnumTypes.RuleTypeEnum RuleType;

        [System.Xml.Serialization.XmlArray("Records")]
        [System.Xml.Serialization.XmlArrayItem("Record", typeof(RuleDataRecord))]
        public List<RuleDataRecord> DataRecords { get; set; }

        public RuleDataSet()
        {
            RuleType = EnumTypes.RuleTypeEnum.None;
        }

        public void Clear()
        {
            if (DataRecords != null)
            {
                DataRecords.Clear();
            }
        }

        /// <summary>
        /// The record list is created on the first Add, so an empty rule set is never serialized
        /// with an empty list.
        /// </summary>
        public void Add(RuleDataRecord datarecord)
        {
            if (DataRecords == null)
            {
                DataRecords = new List<RuleDataRecord>();
            }

            DataRecords.Add(datarecord);
        }

        /// <summary>
        /// The first record, or null when there are none.
        /// </summary>
        public RuleDataRecord Front()
        {
            if (DataRecords == null)
            {
                return null;
            }

            if (DataRecords.Count == 0)
            {
                return null;
            }

            return DataRecords[0];
        }

        public abstract string EvaluateRule(ShapeData shapeInfo);
    }
}
