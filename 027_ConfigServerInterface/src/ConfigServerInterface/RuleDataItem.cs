using System.Collections.Generic;

namespace ConfigServerInterface
{
    /// <summary>
    /// The XML-serializable building blocks of rule tables. RuleDataItem is one cell, written as
    /// four XML attributes with its value kept as a string. RuleDataRecord is an ordered row of
    /// such cells. Its list is created on the first Add or by deserialization, and rule classes
    /// read cells by position, such as item 0 and item 1 in the reference comparison.
    /// </summary>
    public class RuleDataItem
    {
        [System.Xml.Serialization.XmlAttribute("DataType")]
        public EnumTypes.ParameterDataType DataType { get; set; }

        [System.Xml.Serialization.XmlAttribute("ParameterType")]
        public EnumTypes.ParameterRuleTypeEnum ParameterType { get; set; }

        /// <summary>
        /// Held as text; each rule converts it to the number type it needs.
        /// </summary>
        [System.Xml.Serialization.XmlAttribute("Value")]
        public string ParameterValue { get; set; }

        [System.Xml.Serialization.XmlAttribute("ConversionType")]
        public EnumTypes.ParameterRuleConversionType ConversionType { get; set; }

        public RuleDataItem()
        {
        }

        public RuleDataItem(EnumTypes.ParameterDataType dataType, EnumTypes.ParameterRuleTypeEnum paramType,
            EnumTypes.ParameterRuleConversionType conversion, string param)
        {
            ParameterValue = param;
            ParameterType = paramType;
            DataType = dataType;
            ConversionType = conversion;
        }

        public RuleDataItem(RuleDataItem dataItem)
        {
            ParameterValue = dataItem.ParameterValue;
            ParameterType = dataItem.ParameterType;
            DataType = dataItem.DataType;
            ConversionType = dataItem.ConversionType;
        }
    }

    public class RuleDataRecord
    {
        [System.Xml.Serialization.XmlArray("RecordItems")]
        [System.Xml.Serialization.XmlArrayItem("RecordItem", typeof(RuleDataItem))]
        public List<RuleDataItem> RecordItems { get; set; }

        public RuleDataRecord()
        {
        }

        public void Add(RuleDataItem ruleDataItem)
        {
            if (RecordItems == null)
            {
                RecordItems = new List<RuleDataItem>();
            }

            RecordItems.Add(ruleDataItem);
        }

        /// <summary>
        /// Returns null when the row has no items. Otherwise the index goes straight to the list
        /// indexer, which throws ArgumentOutOfRangeException for an index outside the row.
        /// </summary>
        public RuleDataItem At(int index)
        {
            if (RecordItems == null)
            {
                return null;
            }

            if (RecordItems.Count == 0)
            {
                return null;
            }

            return RecordItems[index];
        }
    }
}
