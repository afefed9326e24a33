/*
 * One display row of a reference-comparison rule: a reference value and a target value, each held
 * as text with its data type and conversion kind. The copy constructor duplicates all six
 * properties. DisplayRuleData uses it to add a row, and DisplayRuleDataItemHelper uses it before
 * converting values back for saving.
 */
using Cannoli.v5_0.Base.ViewModels.Raw;
using ConfigServerInterface;
using EnumTypes;

namespace RootWindow.Models
{
    public class DisplayRuleDataRecord : NotifyPropertyObject
    {
        public DisplayRuleDataRecord()
        {
        }

        public DisplayRuleDataRecord(DisplayRuleDataRecord record)
        {
            this.TargetParameter = record.TargetParameter;
            this.TargetType = record.TargetType;
            this.TargetConversionType = record.TargetConversionType;
            this.ReferenceParameter = record.ReferenceParameter;
            this.ReferenceType = record.ReferenceType;
            this.ReferenceConversionType = record.ReferenceConversionType;
        }

        /// <summary>
        /// These are plain auto-properties, so assigning them raises no PropertyChanged even though
        /// the class derives from NotifyPropertyObject.
        /// </summary>
        public string ReferenceParameter { get; set; }
        public ParameterDataType ReferenceType { get; set; }
        public ParameterRuleConversionType ReferenceConversionType { get; set; }
        public string TargetParameter { get; set; }
        public ParameterDataType TargetType { get; set; }
        public ParameterRuleConversionType TargetConversionType { get; set; }
        /// <summary>
        /// Sets value, type and conversion together so the three always come from the same source
        /// item.
        /// </summary>
        public void SetTargetParameter(string value, ParameterDataType type, ParameterRuleConversionType conversion)
        {
            TargetParameter = value;
            TargetType = type;
            TargetConversionType = conversion;
        }

        public void SetReferenceParameter(string value, ParameterDataType type, ParameterRuleConversionType conversion)
        {
            ReferenceParameter = value;
            ReferenceType = type;
            ReferenceConversionType = conversion;
        }
    }
}
