/*
 * Fitting method choices. The first three carry localized descriptions for
 * EnumDescriptionTypeConverter. Normal, RegularB and RegularC have no attribute, so the converter
 * has no resource key for them.
 */
using DimensionSharedViews.LocalizedEnum;
using PcDmisShared.Properties;
using System.ComponentModel;

namespace DimensionSharedViews.Models
{
    [TypeConverter(typeof(EnumDescriptionTypeConverter))]
    public enum FeatureFittingMathType
    {
        [LocalizableDescription(nameof(Resources.UPPERCASE_DEFAULT), typeof(Resources))]
        Default,

        [LocalizableDescription(nameof(Resources.LEAST_SQUARES), typeof(Resources))]
        LeastSquares,

        [LocalizableDescription(nameof(Resources.ConstrainedL2), typeof(Resources))]
        ConstrainedL2,

        // GeometricToleranceView's fitting choices.
        Normal,
        RegularB,
        RegularC
    }
}
