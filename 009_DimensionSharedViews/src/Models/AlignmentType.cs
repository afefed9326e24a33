/*
 * Alignment choices whose display text comes from resource keys through
 * EnumDescriptionTypeConverter. FWD carries no description attribute, so the converter has no
 * resource key for it.
 */
using DimensionSharedViews.LocalizedEnum;
using PcDmisShared.Properties;
using System.ComponentModel;

namespace DimensionSharedViews.Models
{
    [TypeConverter(typeof(EnumDescriptionTypeConverter))]
    public enum AlignmentType
    {
        [LocalizableDescription(nameof(Resources.DatumReferenceFrameAlignment), typeof(Resources))]
        DatumReferenceFrame,
        [LocalizableDescription(nameof(Resources.CurrentAlignment), typeof(Resources))]
        CurrentAlignment,
        // GeometricToleranceView's output alignment other than the datum reference frame.
        FWD
    }
}
