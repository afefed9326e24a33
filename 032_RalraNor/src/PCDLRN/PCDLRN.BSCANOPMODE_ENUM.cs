/*
 * Gives four scan operation modes explicit integer values instead of default sequential ones.
 */
using System.Runtime.InteropServices;

namespace PCDLRN
{
    public enum BSCANOPMODE_ENUM
    {
        BSCANOPMODE_REGULARLEARN = 500011,
        BSCANOPMODE_DEFINEPATHFROMHITS = 500021,
        BSCANOPMODE_HIGHSPEEDFEATUREBASED = 500022,
        BSCANOPMODE_NORMALEXECUTION = 500201
    }
}
