/*
 * Local size choices. OFF, at zero, is the default. Only the first three carry localized
 * descriptions, so NoIndicatorSpecified and Max give the converter no resource key.
 */
using DimensionSharedViews.LocalizedEnum;
using PcDmisShared.Properties;
using System.ComponentModel;

namespace DimensionSharedViews.Models
{
    [TypeConverter(typeof(EnumDescriptionTypeConverter))]
    public enum LocalSizeOption
    {
        [LocalizableDescription(nameof(Resources.OFF), typeof(Resources))]
        OFF,

        [LocalizableDescription(nameof(Resources.OpposedPoints), typeof(Resources))]
        OpposedPoints,

        [LocalizableDescription(nameof(Resources.CircularElements), typeof(Resources))]
        CircularElements,

        // GeometricToleranceView's size options: no indicator given (blank), maximum.
        NoIndicatorSpecified,
        Max
    }
}
