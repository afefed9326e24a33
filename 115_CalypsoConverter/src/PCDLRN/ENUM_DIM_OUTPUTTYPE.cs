/*
 * Dimension output modes with explicit values zero to three, declared in the PCDLRN namespace.
 */
namespace PCDLRN
{
    public enum ENUM_DIM_OUTPUTTYPE
    {
        DIMOUTPUT_STATS = 0,
        DIMOUTPUT_REPORT = 1,
        DIMOUTPUT_BOTH = 2,
        DIMOUTPUT_NONE = 3
    }
}
