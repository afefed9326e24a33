/*
 * Drag and snapping settings event with defaults set in initializers; the copying constructor
 * overwrites all five values from an IDragSettings.
 */
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class DragSettingsChangedEvent : SettingsChangedEvent, IDragSettings
    {
        /// <summary>
        /// The default is BfMath.D2R(5); SnapLength and SnappingProximity default to 10 and 1000.
        /// </summary>
        public double SnapAngle { get; set; } = BfMath.D2R(5);
        public double SnapLength { get; set; } = 10;
        public double SnappingProximity { get; set; } = 1000;
        public bool HoldPosition { get; set; }
        public bool UseLinkedMachines { get; set; } = true;

        public DragSettingsChangedEvent()
        {
        }

        public DragSettingsChangedEvent(IDragSettings settings)
        {
            SnapAngle = settings.SnapAngle;
            SnapLength = settings.SnapLength;
            SnappingProximity = settings.SnappingProximity;
            HoldPosition = settings.HoldPosition;
            UseLinkedMachines = settings.UseLinkedMachines;
        }
    }
}
