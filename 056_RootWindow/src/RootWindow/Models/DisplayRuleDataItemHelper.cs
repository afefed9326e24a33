/*
 * Converts between stored rule records and display rows for reference-comparison rules, where a
 * record's first item becomes the reference value and its second the target. When the static
 * needConversion flag is set, double values marked MMtoInches are divided by 25.4 on load and
 * multiplied by 25.4 on save, each rounded to five decimals. Saving takes data types, parameter
 * types and conversions from a template record, and only the values from the display row.
 */
using System;
using System.Collections.ObjectModel;
using ConfigServerInterface;
using EnumTypes;

namespace RootWindow.Models
{
    public static class DisplayRuleDataItemHelper
    {
        private const double MMPerInch = 25.4;
        private const int numDigits = 5;
        /// <summary>
        /// Set by DisplayRuleData.LoadData and read in both conversion directions; because it is
        /// static, it applies to all rule tables at once.
        /// </summary>
        public static bool needConversion;

        /// <summary>
        /// Returns null for any rule type except ReferenceComparison. If either of the first two
        /// items is null, the record comes back with empty values and default types, yet headers
        /// are still collected.
        /// </summary>
        public static DisplayRuleDataRecord CreateDisplayRecord(RuleDataRecord _data, ObservableCollection<string> _list, RuleTypeEnum ruleType)
        {
            DisplayRuleDataRecord record = null;
            if (ruleType == RuleTypeEnum.ReferenceComparison)
            {
                record = new DisplayRuleDataRecord();
                RuleDataItem reference = _data.At(0);
                RuleDataItem target = _data.At(1);
                if (reference != null && target != null)
                {
                    record.SetReferenceParameter(reference.ParameterValue, reference.DataType, reference.ConversionType);
                    record.SetTargetParameter(target.ParameterValue, target.DataType, target.ConversionType);
                    // Convert runs after both sides are set, since it reads their types and
                    // conversion kinds to decide which values to change.
                    Convert(ref record);
                }

                // Each item in the record adds its header when _list is given, so the header count
                // follows the item count. Parameter types outside the seven cases add no header.
                foreach (RuleDataItem item in _data.RecordItems)
                {
                    if (_list != null)
                    {
                        switch (item.ParameterType)
                        {
                            case ParameterRuleTypeEnum.NumberOfHits:
                                _list.Add(CommonResources.Properties.Resources.NumberOfHits);
                                break;
                            case ParameterRuleTypeEnum.MaxDiameterValue:
                                _list.Add(CommonResources.Properties.Resources.MaxDiameter);
                                break;
                            case ParameterRuleTypeEnum.NumberOfHitsPerLevel:
                                _list.Add(CommonResources.Properties.Resources.Hits_Per_Level);
                                break;
                            case ParameterRuleTypeEnum.ScanSpeed:
                                _list.Add(CommonResources.Properties.Resources.Scan_Speed);
                                break;
                            case ParameterRuleTypeEnum.PointDensity:
                                _list.Add(CommonResources.Properties.Resources.Point_Density);
                                break;
                            case ParameterRuleTypeEnum.Acceleration:
                                _list.Add(CommonResources.Properties.Resources.Acceleration);
                                break;
                            case ParameterRuleTypeEnum.Length:
                                _list.Add(CommonResources.Properties.Resources.Length);
                                break;
                        }
                    }
                }
            }

            return record;
        }

        private static void Convert(ref DisplayRuleDataRecord record)
        {
            // Only Double values marked MMtoInches change; values of other types or conversion
            // kinds stay as stored.
            if (needConversion)
            {
                if (record.ReferenceType == ParameterDataType.Double
                    && record.ReferenceConversionType == ParameterRuleConversionType.MMtoInches)
                {
                    record.ReferenceParameter = ConvertMMToINCHES(record.ReferenceParameter);
                }

                if (record.TargetType == ParameterDataType.Double
                    && record.TargetConversionType == ParameterRuleConversionType.MMtoInches)
                {
                    record.TargetParameter = ConvertMMToINCHES(record.TargetParameter);
                }
            }
        }

        /// <summary>
        /// Text that does not parse as a double comes back unchanged. Example: "10" gives 10 / 25.4
        /// = 0.393700787…, which is rounded to five decimals and printed as "0.3937". Parsing and
        /// printing use the current culture.
        /// </summary>
        private static string ConvertMMToINCHES(string referenceParameter)
        {
            string convertedParameter = referenceParameter;
            double parameterValue;
            if (double.TryParse(referenceParameter, out parameterValue))
            {
                parameterValue /= MMPerInch;
                parameterValue = Math.Round(parameterValue, numDigits);
                convertedParameter = parameterValue.ToString();
            }

            return convertedParameter;
        }

        /// <summary>
        /// Changes the record in place; CreateDataRecord hands it a copy, so the shown values stay.
        /// </summary>
        private static void ConvertBack(DisplayRuleDataRecord record)
        {
            if (needConversion)
            {
                if (record.ReferenceType == ParameterDataType.Double
                    && record.ReferenceConversionType == ParameterRuleConversionType.MMtoInches)
                {
                    record.ReferenceParameter = ConvertINCHESToMM(record.ReferenceParameter);
                }

                if (record.TargetType == ParameterDataType.Double
                    && record.TargetConversionType == ParameterRuleConversionType.MMtoInches)
                {
                    record.TargetParameter = ConvertINCHESToMM(record.TargetParameter);
                }
            }
        }

        /// <summary>
        /// The reverse of ConvertMMToINCHES: "2" gives 2 × 25.4, printed as "50.8", and unparsable
        /// text is returned as is.
        /// </summary>
        private static string ConvertINCHESToMM(string referenceParameter)
        {
            string convertedParameter = referenceParameter;
            double parameterValue;
            if (double.TryParse(referenceParameter, out parameterValue))
            {
                parameterValue *= MMPerInch;
                parameterValue = Math.Round(parameterValue, numDigits);
                convertedParameter = parameterValue.ToString();
            }

            return convertedParameter;
        }

        /// <summary>
        /// Items are added in template order, reference first and then target; if the template
        /// lacks either item, that value is dropped from the saved record.
        /// </summary>
        public static RuleDataRecord CreateDataRecord(RuleDataRecord recordTemplate, DisplayRuleDataRecord _displaydata)
        {
            var dataRecord = new RuleDataRecord();
            // ConvertBack changes the record it is given, so it converts a copy and _displaydata
            // keeps the shown values.
            var storedData = new DisplayRuleDataRecord(_displaydata);
            ConvertBack(storedData);

            // Each new item takes its data type, parameter type and conversion from the template
            // item at the same index, so the display row supplies only the text value.
            if (recordTemplate.At(0) != null)
            {
                dataRecord.Add(new RuleDataItem(
                                   recordTemplate.At(0).DataType,
                                   recordTemplate.At(0).ParameterType,
                                   recordTemplate.At(0).ConversionType,
                                   storedData.ReferenceParameter));
            }

            if (recordTemplate.At(1) != null)
            {
                dataRecord.Add(new RuleDataItem(
                                   recordTemplate.At(1).DataType,
                                   recordTemplate.At(1).ParameterType,
                                   recordTemplate.At(1).ConversionType,
                                   storedData.TargetParameter));
            }

            return dataRecord;
        }
    }
}
