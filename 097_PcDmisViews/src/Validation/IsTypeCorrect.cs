/*
 * Validates text against a type named in a bound ParamType and records the outcome on that
 * ParamType's Error dependency property, so other bindings can react to it. For type "int",
 * matched case-insensitively, the text must pass int.TryParse and, unless MinimumValue is "Not
 * defined", must be at or above the minimum. For "Double" only double.TryParse must succeed, and
 * any other type passes. ParamType is a DependencyObject carrying Type, MinimumValue and Error, so
 * all three can be set or bound from XAML.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using PcDmisShared.Properties;

namespace PcDmisViews.Validation
{
    /// <summary>
    /// Validation class on value being a a number or not 
    /// </summary>
    public class IsTypeCorrect : ValidationRule
    {
        /// <summary>
        /// Dictionary Type
        /// </summary>
        public ParamType PType { get; set; }

        /// <summary>
        /// Not defined variable
        /// </summary>
        private const string notDefined = "Not defined";

        /// <summary>
        /// Validate(object,CultureInfo) override
        /// </summary>
        /// <param name="i_Value"></param>
        /// <param name="i_CultureInfo"></param>
        /// <returns>Validation result</returns>
        public override ValidationResult Validate(object i_Value, CultureInfo i_CultureInfo)
        {
            var stringValue = i_Value as string;
            bool validDouble = true;

            try
            {
                // Null, empty, whitespace-only or non-string input skips the type checks and
                // counts as valid.
                if (!string.IsNullOrWhiteSpace(stringValue))
                {
                    if (string.Compare(PType.Type, "int", true) == 0)
                    {
                        int value;
                        validDouble = int.TryParse(stringValue, out value);
                        if (validDouble && (string.Compare(PType.MinimumValue, notDefined, true) != 0))
                        {
                            int minimumValue;
                            // A MinimumValue that does not parse as an int leaves minimumValue at
                            // 0, so then only negative values fail; with MinimumValue "5", "3"
                            // fails and "7" passes.
                            int.TryParse(PType.MinimumValue, out minimumValue);

                            if (value < minimumValue)
                            {
                                validDouble = false;
                            }
                        }
                    }
                    else if (string.Compare(PType.Type, "Double", true) == 0)
                    {
                        double value;
                        // Only parse success matters for "Double"; there is no minimum check.
                        validDouble = double.TryParse(stringValue, out value);
                    }
                }

                // Error is written on every run that reaches this line, including valid and empty
                // input, so it reflects the latest result.
                PType.Error = !validDouble;
            }
            catch 
            {
                // Any exception, such as one from a null PType, returns invalid without updating
                // Error.
                return new ValidationResult(false, Resources.ValidationValueIsNotCorrect);
            }

            if (!validDouble)
            {
                return new ValidationResult(false, Resources.ValidationValueIsNotCorrect);
            }

            return new ValidationResult(true, null);
        }
    }

    /// <summary>
    /// Parameter Type class that holds information of type and error state
    /// </summary>
    public class ParamType : DependencyObject
    {
        /// <summary>
        /// Error Dependency Property
        /// </summary>
        public static readonly DependencyProperty ErrorProperty = DependencyProperty.Register("Error", typeof(bool), typeof(ParamType));

        /// <summary>
        /// Get or Set Error Property
        /// </summary>
        public bool Error
        {
            get
            {
                return (bool)GetValue(ErrorProperty);
            }

            set
            {
                SetValue(ErrorProperty, value);
            }
        }

        /// <summary>
        /// Type Dependency property
        /// </summary>
        public static readonly DependencyProperty TypeProperty = DependencyProperty.Register("Type", typeof(string), typeof(ParamType));

        /// <summary>
        /// Type Property
        /// </summary>
        public string Type
        {
            get
            {
                // IsTypeCorrect.Validate compares this value case-insensitively with "int" and
                // "Double".
                return (string)GetValue(TypeProperty);
            }

            set
            {
                SetValue(TypeProperty, value);
            }
        }

        /// <summary>
        /// MinimumValue Dependency property
        /// </summary>
        public static readonly DependencyProperty MinimumValueProperty = DependencyProperty.Register("MinimumValue", typeof(string), typeof(ParamType));

        /// <summary>
        /// Minimun Value
        /// </summary>
        public string MinimumValue
        {
            get
            {
                // Kept as a string so it can hold "Not defined"; IsTypeCorrect parses it as an int
                // only for type "int".
                return (string)GetValue(MinimumValueProperty);
            }

            set
            {
                SetValue(MinimumValueProperty, value);
            }
        }
    }
}
