// Stand-in for the host's routine unit enum that CreationRoutineOptions hands the host when it
// creates a routine; the same numbers as UNITTYPE.
namespace PCDLRN
{
    public enum PCDUNITS
    {
        INCH = 0,
        MM = 1,
    }
}
