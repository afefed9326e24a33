/*
 * One strategy parameter, written by XmlSerializer as child elements: type, value, data type,
 * display name and UI flags. Smart flags and an optional RuleDataSet let the effective value be
 * computed from the owning strategy's ShapeInfo instead of the stored Value. That back-reference,
 * Strategy, is excluded from XML, so rule evaluation works only once
 * StrategyData.ConnectParametersToStrategy has set it. The typed constructors fill Name by looking
 * up the parameter type in ParameterStrings.
 */
using System;

namespace ConfigServerInterface
{
    public class ParameterData
    {
        /// <summary>
        /// Type, Value, DataType and Name keep their default values; EditableEnabled is the only
        /// flag that starts true.
        /// </summary>
        public ParameterData()
        {
            Conversion = false;
            Editable = false;
            EditableEnabled = true;
            Smartable = false;
            Smart = false;
            SmartNoRule = false;
            RuleDataSet = null;
        }

        /// <summary>
        /// A field-by-field copy. RuleDataSet is a class, so the copy shares the same rule object.
        /// Strategy is left null for the new owner to set.
        /// </summary>
        public ParameterData(ParameterData pd)
        {
            Type = pd.Type;
            Value = pd.Value;
            DataType = pd.DataType;
            Name = pd.Name;
            Conversion = pd.Conversion;
            Editable = pd.Editable;
            EditableEnabled = pd.EditableEnabled;
            Smartable = pd.Smartable;
            Smart = pd.Smart;
            SmartNoRule = pd.SmartNoRule;
            RuleDataSet = pd.RuleDataSet;
        }

        /// <summary>
        /// A plain, non-smart parameter with no rule set. EditableEnabled is true unless the caller
        /// passes false.
        /// </summary>
        public ParameterData(EnumTypes.ParameterTypeEnum theType, string theValue,
            EnumTypes.ParameterDataType theDataType, bool theConversion, bool theEditable,
            bool theEditableEnabled = true)
        {
            Type = theType;
            Value = theValue;
            DataType = theDataType;
            Name = EnumStrings.ParameterStrings.Instance.String(theType);
            Conversion = theConversion;
            Editable = theEditable;
            EditableEnabled = theEditableEnabled;
            Smartable = false;
            Smart = false;
            SmartNoRule = false;
            RuleDataSet = null;
        }
        /// <summary>
        /// A smart-capable parameter without a rule set. SmartNoRule marks a parameter whose smart
        /// state needs no rule.
        /// </summary>
        public ParameterData(EnumTypes.ParameterTypeEnum theType, string theValue,
            EnumTypes.ParameterDataType theDataType, bool theConversion, bool theEditable,
            bool theSmartable, bool theSmart, bool theSmartNoRule)
        {
            Type = theType;
            Value = theValue;
            DataType = theDataType;
            Name = EnumStrings.ParameterStrings.Instance.String(theType);
            Conversion = theConversion;
            Editable = theEditable;
            EditableEnabled = true;
            Smartable = theSmartable;
            Smart = theSmart;
            SmartNoRule = theSmartNoRule;
            RuleDataSet = null;
        }

        /// <summary>
        /// A smart-capable parameter evaluated by the given rule set. SmartNoRule is forced off
        /// because a rule exists.
        /// </summary>
        public ParameterData(EnumTypes.ParameterTypeEnum theType, string theValue,
            EnumTypes.ParameterDataType theDataType, bool theConversion, bool theEditable,
            bool theSmartable, bool theSmart, RuleDataSet ruleDataSet)
        {
            Type = theType;
            Value = theValue;
            DataType = theDataType;
            Name = EnumStrings.ParameterStrings.Instance.String(theType);
            Conversion = theConversion;
            Editable = theEditable;
            EditableEnabled = true;
            Smartable = theSmartable;
            Smart = theSmart;
            SmartNoRule = false;
            RuleDataSet = ruleDataSet;
        }

        /// <summary>
        /// Copies only Value, and only when type, data type, name and both smart flags all match; a
        /// parameter that differs in any of these is left unchanged.
        /// </summary>
        public void CopyFrom(ParameterData sourceData)
        {
            if (IsSameParameter(sourceData, true))
            {
                Value = sourceData.Value;
            }
        }

        /// <summary>
        /// Example: two parameters with equal Type, DataType and Name but different Smart values
        /// match when includeSmartParameters is false, and do not match when it is true.
        /// </summary>
        public bool IsSameParameter(ParameterData sourceData, bool includeSmartParameters)
        {
            if (Type == sourceData.Type && DataType == sourceData.DataType && Name == sourceData.Name)
            {
                if (!includeSmartParameters ||
                    (Smartable == sourceData.Smartable && Smart == sourceData.Smart))
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Uses the rule only when the parameter is smartable, switched to smart, not rule-less,
        /// and has both an owner and a rule set. Example: if the rule yields "12" the result is
        /// "12". If the rule yields "", the stored Value is returned.
        /// </summary>
        public string GetSmartValue()
        {
            if (Smartable && Smart && !SmartNoRule && Strategy != null && RuleDataSet != null)
            {
                string ruleValue = RuleDataSet.EvaluateRule(Strategy.ShapeInfo);
                if (string.IsNullOrEmpty(ruleValue))
                {
                    return Value;
                }

                return ruleValue;
            }

            return Value;
        }

        /// <summary>
        /// Same as GetSmartValue except that the Smart switch is ignored, so this shows what the
        /// rule would produce whether or not smart mode is on.
        /// </summary>
        public string GetSmartableValue()
        {
            if (Smartable && !SmartNoRule && Strategy != null && RuleDataSet != null)
            {
                string ruleValue = RuleDataSet.EvaluateRule(Strategy.ShapeInfo);
                if (string.IsNullOrEmpty(ruleValue))
                {
                    return Value;
                }

                return ruleValue;
            }

            return Value;
        }

        [System.Xml.Serialization.XmlElement]
        public EnumTypes.ParameterTypeEnum Type { get; set; }

        [System.Xml.Serialization.XmlElement]
        public string Value { get; set; }

        [System.Xml.Serialization.XmlElement]
        public EnumTypes.ParameterDataType DataType { get; set; }

        [System.Xml.Serialization.XmlElement]
        public string Name { get; set; }

        [System.Xml.Serialization.XmlElement]
        public bool Conversion { get; set; }

        [System.Xml.Serialization.XmlElement]
        public bool Editable { get; set; }

        [System.Xml.Serialization.XmlElement]
        public bool EditableEnabled { get; set; }

        [System.Xml.Serialization.XmlElement]
        public bool Smartable { get; set; }

        [System.Xml.Serialization.XmlElement]
        public bool Smart { get; set; }

        [System.Xml.Serialization.XmlElement]
        public bool SmartNoRule { get; set; }

        [System.Xml.Serialization.XmlElement]
        public bool IsHidden { get; set; }

        /// <summary>
        /// XmlSerializer can read and write subclasses here because RuleDataSet declares them with
        /// XmlInclude.
        /// </summary>
        [System.Xml.Serialization.XmlElement]
        public RuleDataSet RuleDataSet { get; set; }

        /// <summary>
        /// Not serialized, so it is null after deserialization until the owning strategy reconnects
        /// its parameters.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public StrategyData Strategy { get; set; }
    }
}
