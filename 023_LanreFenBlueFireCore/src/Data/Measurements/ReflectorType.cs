/*
 * Reflector kinds, each with a Description display text. The enum-level TypeConverter makes
 * TypeDescriptor-based conversion use EnumDescriptionConverter instead of the default enum
 * converter. In the verbatim strings the doubled quote marks put one literal quote character at
 * the end of the text.
 */
using System.ComponentModel;
using LanreFen.BlueFire.Core.Framework;

namespace LanreFen.BlueFire.Core.Data.Measurements
{
    [TypeConverter(typeof(EnumDescriptionConverter))]
    public enum ReflectorType
    {
        [Description(@"RRR 1.5""")]
        RRR_15,

        [Description(@"RRR 0.5""")]
        RRR_05,

        [Description(@"RRR 0.875""")]
        RRR_0875,

        [Description(@"BRR 1.5""")]
        BRR_15,

        [Description(@"BRR 0.5""")]
        BRR_05,

        [Description(@"TBR 0.5""")]
        TBR_05,

        [Description("RFI")]
        RFI,

        [Description("Super Cateye")]
        SCE,

        [Description("SCRT")]
        SCRT,

        [Description("Custom")]
        Custom,

        [Description("Cateye 75mm")]
        Cateye_75,
    }
}
