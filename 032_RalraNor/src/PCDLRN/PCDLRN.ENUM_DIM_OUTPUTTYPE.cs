/*
 * Declares four output choices valued 0 to 3 in order, with TypeIdentifier marking the enum for
 * COM type equivalence.
 */
using System.Runtime.InteropServices;

namespace PCDLRN
{
    [TypeIdentifier("17D40C93-5349-4DEF-B20D-ADEEE5300E42", "PCDLRN.ENUM_DIM_OUTPUTTYPE")]
    public enum ENUM_DIM_OUTPUTTYPE
    {
        DIMOUTPUT_STATS,
        DIMOUTPUT_REPORT,
        DIMOUTPUT_BOTH,
        DIMOUTPUT_NONE
    }
}
