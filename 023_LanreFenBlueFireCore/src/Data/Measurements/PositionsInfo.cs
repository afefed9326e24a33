/*
 * Records the first tracker position and the first part position as transforms. ToString writes
 * each one on its own line, and every line ends with a newline.
 */
using System;
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Data.Measurements
{
    public class PositionsInfo
    {
        public Transform FirstTrackerPosition { get; set; }
        public Transform FirstPartPosition { get; set; }
        /// <summary>
        /// Parameterless constructor that leaves both positions at their defaults, to be filled by
        /// an initializer or a serializer.
        /// </summary>
        public PositionsInfo() { }

        public PositionsInfo(Transform firstTrackerPosition, Transform firstPartPosition)
        {
            FirstTrackerPosition = firstTrackerPosition;
            FirstPartPosition = firstPartPosition;
        }

        public override string ToString()
        {
            return $"FirstTrackerPosition: {FirstTrackerPosition}{Environment.NewLine}" +
                   $"FirstPartPosition: {FirstPartPosition}{Environment.NewLine}";
        }
    }
}
