/*
 * Validates the value chosen in the execution window. A trace that is absent or does not require
 * execution always passes. A trace whose name is invalid always fails. When the trace has more
 * than one option, the value must be one of those options. Only otherwise does IsTraceValid's full
 * check run.
 */
using System.Globalization;
using System.Windows.Controls;
using PcDmisShared.Properties;

namespace TraceFieldView.Validation
{
    public class IsTraceValidForExecutionWindow : IsTraceValid
    {
        public override ValidationResult Validate(object iValue, CultureInfo iCultureInfo)
        {
            if (RuleParameter.VerificationTrace == null || !RuleParameter.VerificationTrace.ExecutionRequired)
            {
                return new ValidationResult(true, null);
            }

            if (!RuleParameter.VerificationTrace.NameIsValid)
            {
                return new ValidationResult(false, Resources.ValidationNameDoesNotExist);
            }

            // There is only one option left, it should never be checked.
            if (iValue is TraceValueOption && RuleParameter.VerificationTrace.ValueOptions.Count <= 1)
            {
                return new ValidationResult(true, null);
            }

            // There shall be option left and the Value options shall exist in the combo box.
            if (RuleParameter.VerificationTrace.ValueOptions.Count > 1)
            {
                // An option object must be the same instance found in ValueOptions.
                if (iValue is TraceValueOption)
                {
                    TraceValueOption option = iValue as TraceValueOption;
                    if (RuleParameter.VerificationTrace.ValueOptions.IndexOf(option) < 0)
                    {
                        return new ValidationResult(false, Resources.ValueOptionCannotBeEmpty);
                    }
                }
				else if (iValue is string)
				{
					string val = iValue as string;
					foreach (TraceValueOption tmp in RuleParameter.VerificationTrace.ValueOptions)
					{
						// Typed text passes if it matches an option's Value under the
						// culture-sensitive string comparison. For example, with options "A" and
						// "B", typing "C" fails.
						if (val.CompareTo(tmp.Value) == 0)
						{
							return new ValidationResult(true, null);
						}
					}
					return new ValidationResult(false, Resources.ValueOptionCannotBeEmpty);
				}
                // Values of any other type pass when there are several options.
                return new ValidationResult(true, null);
            }

            // Reached only when there is at most one option and the value is not an option object.
            return base.Validate(iValue, iCultureInfo);
        }
    }
}
