// Stand-in for the host's routine unit enum that 048_b's CreationRoutineOptions hands the host when it
// creates a routine (added for 048); the same numbers as UNITTYPE.
namespace PCDLRN
{
    public enum PCDUNITS
    {
        INCH = 0,
        MM = 1,
    }
}
