/*
 * Supported metrology systems; Description attributes give display text for two of them.
 */
using System.ComponentModel;

namespace BlueFire.Core.Data
{
    public enum MetrologyType
    {
        [Description("PC-DMIS")]
        PcDmis,
        PolyWorks,
        Inspire,
        [Description("Not Defined")]
        NotDefine
    }
}
