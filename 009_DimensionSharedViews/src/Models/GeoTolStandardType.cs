/*
 * Tolerance standards. Only ISO and ASME carry localized descriptions, so the converter has no
 * resource key for the other four. ISO, at 0, is the default value.
 */
using DimensionSharedViews.LocalizedEnum;
using PcDmisShared.Properties;
using System.ComponentModel;

namespace DimensionSharedViews.Models
{
    [TypeConverter(typeof(EnumDescriptionTypeConverter))]
    public enum GeoTolStandardType
    {
        [LocalizableDescription(nameof(Resources.GeometricToleranceISOStandard), typeof(Resources))]
        ISO,

        [LocalizableDescription(nameof(Resources.ASMEStandard), typeof(Resources))]
        ASME,

        // GeometricToleranceView's standards (editions and the older frame editor).
        Legacy,
        GDT,
        Asme2009,
        Asme2018
    }
}
