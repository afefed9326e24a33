/*
 * Tracker lock and measurement states, from NotLocked at 0 to Measuring at 5.
 */
using LanreFen.BlueFire.Core.Math;
using ProtoBuf;

namespace LanreFen.BlueFire.Core.Data.Measurements
{
    public enum TrackerState
    {
        NotLocked,
        WaitingForStable,
        WaitingForMove,
        Locked,
        LockedNotReadyToMeasure,
        Measuring,
    }
}
