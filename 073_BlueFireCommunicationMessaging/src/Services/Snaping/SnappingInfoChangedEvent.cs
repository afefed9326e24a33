/*
 * Carries two snap points and whether they are to be shown.
 */
using LanreFen.BlueFire.Core.Math;
namespace BlueFire.Communication.Messaging.Services.Snaping
{
    [System.Serializable]
    public class SnappingInfoChangedEvent : ServiceEvent
    {
        /// <summary>
        /// show defaults to true, so callers pass false only to hide the points.
        /// </summary>
        public SnappingInfoChangedEvent( Point snapPoint1, Point snapPoint2, bool show = true )
        {
            SnapPoint1 = snapPoint1;
            SnapPoint2 = snapPoint2;
            Show = show;
        }
        public bool Show { get; set; }
        public Point SnapPoint1 { get; set; }
        public Point SnapPoint2 { get; set; }
    }
}
