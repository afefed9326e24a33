/*
 * Validates the edit dialog's text boxes, selected by ControlName.
 */
namespace MoveSet.Views.EditMoveView.Validation
{
    using System.Globalization;
    using System.Windows.Controls;

    public class EditMoveViewValidationRule : ValidationRule
    {
        public string ControlName { get; set; }

        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            // After trimming, null, empty and whitespace-only input for XTextBox, YTextBox or
            // ZTextBox fails with the empty-value resource message. Any other text, and any other
            // ControlName, passes; whether the text is a number is not checked here.
            string inputValue = value?.ToString().Trim();

            switch (ControlName)
            {
                case "XTextBox":
                case "YTextBox":
                case "ZTextBox":
                    {
                        if (string.IsNullOrEmpty(inputValue))
                        {
                            return new ValidationResult(false, Properties.Resources.ErrorEmptyValue);
                        }

                        return new ValidationResult(true, null);
                    }
                default:
                    {
                        return new ValidationResult(true, null);
                    }
            }
        }
    }
}
