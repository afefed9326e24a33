using System;
using System.Collections.Generic;
using System.Windows.Markup;

namespace ExcelFormReport.ReportSettingsWindow.Extensions
{
    /// <summary>
    /// EnumBindingSourceExtension
    /// </summary>
    public class EnumBindingSourceExtension : MarkupExtension
    {
        Type _enumType;

        /// <summary>
        /// Gets or sets the type of the enum.
        /// </summary>
        public Type EnumType
        {
            get { return _enumType; }
            set
            {
                if (value != _enumType)
                {
                    if (null != value)
                    {
                        // A Nullable<T> of an enum is accepted by unwrapping to T before the
                        // check.
                        Type enumType = Nullable.GetUnderlyingType(value) ?? value;
                        if (enumType.IsEnum == false)
                            throw new ArgumentException("Type must be for an Enum.");
                    }

                    // Null is allowed here; ProvideValue rejects it later.
                    _enumType = value;
                }
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="EnumBindingSourceExtension"/> class.
        /// </summary>
        public EnumBindingSourceExtension() { }

        /// <summary>
        /// Creates a new object of type <see cref="EnumBindingSourceExtension"/>
        /// </summary>
        /// <param name="enumType">Type of the enum.</param>
        public EnumBindingSourceExtension(Type enumType)
        {
            this.EnumType = enumType;
        }

        /// <summary>
        /// When implemented in a derived class, returns an object that is set as the value of the target property for this markup extension.
        /// </summary>
        /// <param name="serviceProvider">Object that can provide services for the markup extension.</param>
        /// <returns>
        /// The object value to set on the property where the extension is applied.
        /// </returns>
        public override object ProvideValue(IServiceProvider serviceProvider)
        {
            if (null == _enumType) throw new InvalidOperationException("The EnumType must be specified.");

            Type actualEnumType = Nullable.GetUnderlyingType(_enumType) ?? _enumType;
            Array enumValues = Enum.GetValues(actualEnumType);

            // The types match only when the EnumType is not a Nullable wrapper.
            if (actualEnumType == _enumType)
            {
                return enumValues;
            }
            else
            {
                // For a nullable enum the array is one element longer and the values are copied
                // from index 1, so index 0 keeps the default of the enum. With three members this
                // gives four items.
                Array tempArray = Array.CreateInstance(actualEnumType, enumValues.Length + 1);
                enumValues.CopyTo(tempArray, 1);

                return tempArray;
            }
        }
    }
}
