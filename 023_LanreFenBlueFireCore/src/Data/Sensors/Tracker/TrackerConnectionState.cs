/*
 * Tracker connection states: NoBridge is explicitly 0 and the others follow as 1 to 3.
 */
namespace LanreFen.BlueFire.Core.Data.Sensors.Tracker
{
    public enum TrackerConnectionState
    {
        NoBridge = 0,
        Connecting,
        Connected,
        Disconnected,
    }
}
