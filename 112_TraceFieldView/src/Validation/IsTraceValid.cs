/*
 * Validates a trace value against the trace held by RuleParameter, gathering every failed check
 * into one newline-separated message instead of stopping at the first. Nothing is checked when the
 * trace does not require validation. Otherwise the mandatory and maximum-length checks run first,
 * then a format check chosen by the trace's ValueType, applied only to non-empty values. The
 * subclasses call this as their last step.
 */
using System;
using System.Globalization;
using System.Windows.Controls;
using PcDmisShared.Properties;

using ManagedUtilities;

namespace TraceFieldView.Validation
{
    public class IsTraceValid : ValidationRule
    {
        /// <summary>
        /// Must be set before Validate runs; it is dereferenced without a null check.
        /// </summary>
        public ValidationRuleParameter RuleParameter { get; set; }

        public override ValidationResult Validate(object iValue, CultureInfo iCultureInfo)
        {
            if (!RuleParameter.VerificationTrace.ValidationRequired)
                return ValidationResult.ValidResult;

            // Input that is not a string becomes null and is treated like empty text.
            string value = (iValue as string)?.Trim();
            string msg = string.Empty;

            // Empty or missing text is an error only when the trace is mandatory.
            if (value == string.Empty || value == null)
            {
                if (RuleParameter.VerificationTrace.ValueSettings.IsMandatory)
                {
                    msg += Resources.ValidationValueMandatory;
                }
            }

            // For example, with MaxLength 5 the value "123456" adds the length message.
            if (value != null && value.Length > RuleParameter.VerificationTrace.ValueSettings.MaxLength)
            {
                // A newline is added only when earlier checks already wrote text, so messages
                // never start with a blank line.
                msg += msg != string.Empty ? "\n" : "";
                msg += string.Format(Resources.ValidationValueMaxLength, RuleParameter.VerificationTrace.ValueSettings.MaxLength);
            }

            // Empty String is always Valid except MANDATORY set, in which case the above function takes care of that and its own result is discarded.
            if (!string.IsNullOrEmpty(value))
            {
                switch (RuleParameter.VerificationTrace.ValueSettings.ValueType)
                {
                    case TraceValueSettings.ValueTypeEnum.Integer:
                        // Qdas type need to be checked deeper, but has flaws with the Nan numbers, e.g. x7FFFFFFFFF which actually is an int64 positive number.
                        // Therefore only consider 0x80,0x8000,0x8000000 cases - contained by StringUtility.isI3/5/10 
                        bool needNormalIntegerCheck = true;
                        // For Qdas traces with MaxLength 3, 5 or 10, a narrower StringUtility
                        // check runs instead. On failure it reports the range 0 to SByte, Int16 or
                        // Int32 maximum and skips the general check. If the narrow check passes,
                        // or the length is any other number, the general Int32 check still runs.
                        if (RuleParameter.VerificationTrace.DataSource == DataSourceEnum.Qdas)
                        {
                            int actualLength = RuleParameter.VerificationTrace.ValueSettings.MaxLength;

                            if (actualLength == 3 && !StringUtility.isI3(value))
                            {
                                msg += msg != string.Empty ? "\n" : "";
                                msg += string.Format(Resources.ValidationValueNormalInteger, 0, SByte.MaxValue);
                                needNormalIntegerCheck = false;
                            }
                            else if (actualLength == 5 && !StringUtility.isI5(value))
                            {
                                msg += msg != string.Empty ? "\n" : "";
                                msg += string.Format(Resources.ValidationValueNormalInteger, 0, Int16.MaxValue);
                                needNormalIntegerCheck = false;
                            }
                            else if (actualLength == 10 && !StringUtility.isI10(value))
                            {
                                msg += msg != string.Empty ? "\n" : "";
                                msg += string.Format(Resources.ValidationValueNormalInteger, 0, Int32.MaxValue);
                                needNormalIntegerCheck = false;
                            }
                        }
                        // Reports the full Int32 range.
                        if (needNormalIntegerCheck && !StringUtility.isInteger(value))
                        {
                            msg += msg != string.Empty ? "\n" : "";
                            msg += string.Format(Resources.ValidationValueNormalInteger, Int32.MinValue, Int32.MaxValue);
                        }
                        break;
                    // The remaining cases each apply one StringUtility format check. A ValueType
                    // with no case here, such as TypeNone, gets no format check.
                    case TraceValueSettings.ValueTypeEnum.Float:
                        if (!StringUtility.isFloat(value))
                        {
                            msg += msg != string.Empty ? "\n" : "";
                            msg += Resources.ValidationValueFloat;
                        }
                        break;
                    case TraceValueSettings.ValueTypeEnum.DateTime:
                        if (!StringUtility.isDateTime(value))
                        {
                            msg += msg != string.Empty ? "\n" : "";
                            msg += string.Format(Resources.ValidationValueDateTime);
                        }
                        break;
                    case TraceValueSettings.ValueTypeEnum.AlphaNumeric:
                        if (!StringUtility.isAlphaNumeric(value))
                        {
                            msg += msg != string.Empty ? "\n" : "";
                            msg += Resources.ValidationValueAlphaNumerical;
                        }
                        break;
                    case TraceValueSettings.ValueTypeEnum.SpecialCoding:
                        if (!StringUtility.isSpecialCoding(value))
                        {
                            msg += msg != string.Empty ? "\n" : "";
                            msg += Resources.ValidationValueSpecailCoding;
                        }
                        break;
                    case TraceValueSettings.ValueTypeEnum.FileName:
                        if (!StringUtility.isValidFileName(value))
                        {
                            msg += msg != string.Empty ? "\n" : "";
                            msg += Resources.ValidationValueFileName;
                        }
                        break;
                }
            }

            // An empty message means every check passed.
            if (msg != string.Empty)
            {
                return new ValidationResult(false, msg);
            }
            else
            {
                return ValidationResult.ValidResult;
            }
        }
    }
}
