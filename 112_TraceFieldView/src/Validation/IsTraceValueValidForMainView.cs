/*
 * Validates the current default option's value in the main view. The rule expects a
 * BindingExpression and lets anything else pass. It reads the value from the binding's data item,
 * which is either the option itself or the MainViewModel's current trace's default option. It then
 * applies option-count rules before handing the trimmed text to IsTraceValid.
 */
using System.Globalization;
using System.Windows.Controls;
using System.Windows.Data;
using PcDmisShared.Properties;
using TraceFieldView.Views.MainView;

namespace TraceFieldView.Validation
{
    public class IsTraceValueValidForMainView : IsTraceValid
    {
        public override ValidationResult Validate(object iValue, CultureInfo iCultureInfo)
        {
            if (RuleParameter.VerificationTrace == null)
            {
                return ValidationResult.ValidResult;
            }

            if (!(iValue is BindingExpression))
            {
                return ValidationResult.ValidResult;
            }

            BindingExpression expression = iValue as BindingExpression;

            TraceValueOption currentTraceDefaultOption = expression.DataItem as TraceValueOption ??
                                                        (expression.DataItem as MainViewModel)?.CurrentTrace?.
                                                        DefaultOption;

            iValue = currentTraceDefaultOption?.Value;
            string value = (iValue as string)?.Trim();

            // With several options, an empty default value is an error.
            if (RuleParameter.VerificationTrace.ValueOptions.Count > 1 &&
                        string.IsNullOrEmpty(value))
            {
                return new ValidationResult(false,
                                            Resources.ValueOptionCannotBeEmpty);
            }

            // An empty value with at most one option passes, and so do Qdas traces with several
            // options. Everything else gets IsTraceValid's checks on the extracted text.
            if (string.IsNullOrEmpty(value) ||
                (RuleParameter.VerificationTrace.DataSource == DataSourceEnum.Qdas &&
                 RuleParameter.VerificationTrace.ValueOptions.Count > 1))
            {
                return ValidationResult.ValidResult;
            }
            return base.Validate(iValue, iCultureInfo);
        }
    }
}
