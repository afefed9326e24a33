/*
 * Accepts text only if it parses as the kind of number named by PType.Type, either int or double,
 * and that number is greater than zero. ParamType is a DependencyObject, so its Type can be set or
 * bound in XAML.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using CommonResources.Properties;

namespace ConfigServerBridge.Validators
{
    public class IsTypeCorrect : ValidationRule
    {
        public ParamType PType
        {
            get;
            set;
        }

        public override ValidationResult Validate(Object i_Value, CultureInfo i_CultureInfo)
        {
            string i_StrVal = i_Value as string;
            bool valid = false;
            try
            {
                if (!string.IsNullOrWhiteSpace(i_StrVal))
                {
                    // Type names match regardless of case. Any name other than int or double
                    // leaves valid false, so every value is rejected.
                    if (string.Compare(this.PType.Type, "int", true) == 0)
                    {
                        int intValue;
                        if (int.TryParse(i_StrVal, out intValue))
                        {
                            // Zero and negatives fail: "0" and "-3" parse but are rejected, while
                            // "7" passes.
                            if (intValue > 0)
                            {
                                valid = true;
                            }
                        }
                    }
                    else
                    {
                        double doubleValue;
                        if (string.Compare(this.PType.Type, "Double", true) == 0)
                        {
                            // This overload parses with the current thread's culture, not the
                            // culture passed to Validate.
                            if (double.TryParse(i_StrVal, out doubleValue))
                            {
                                if (doubleValue > 0.0)
                                {
                                    valid = true;
                                }
                            }
                        }
                    }
                }
            }
            catch
            {
                // A null PType throws when its Type is read and ends here, reported the same way
                // as a bad value.
                return new ValidationResult(false, Resources.ValidationValueIsNotCorrect);
            }
            if (!valid)
            {
                return new ValidationResult(false, Resources.ValidationValueIsNotCorrect);
            }
            return ValidationResult.ValidResult;
        }
    }

    public class ParamType : DependencyObject
    {
        public static readonly DependencyProperty TypeProperty = DependencyProperty.Register("Type", typeof(string), typeof(ParamType));
        public string Type
        {
            get { return (string)GetValue(TypeProperty); }
            set { SetValue(TypeProperty, value); }
        }
    }    
}
