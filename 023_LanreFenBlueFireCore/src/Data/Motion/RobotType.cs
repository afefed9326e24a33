/*
 * Robot kinds reported by a configuration's Type; the ten members take values 0 to 9 in order, so
 * adding a new member at the end keeps the existing numbers.
 */
namespace LanreFen.BlueFire.Core.Data.Motion
{
    public enum RobotType
    {
        FANUC,

        KUKA,

        ABB,

        STAUBLI,

        COMAU,

        UNIVERSAL,

        SIEMENS_TURN_TABLE,

        OTHER,

        Unknown,

        Restricted
    }
}
