/*
 * Maps each AT960Range value to two distance windows in millimetres: a 3D window starting at zero
 * and a 6D window starting at 1200. Any other enum value throws ArgumentOutOfRangeException.
 */
using System;

namespace BlueFire.Core.Data.Sensors.Tracker.Alrinor
{
    public static class AT960RangeExtensions
    {
        /// <summary>
        /// LR and XR share the same 0–80000 window here, so only the 6D window tells them apart.
        /// </summary>
        public static TrackerRange CreateRange3D(this AT960Range range) => range switch
        {
            AT960Range.MR => new TrackerRange(0, 20_000), // 0m - 20m (0 - 20000mm)
            AT960Range.LR => new TrackerRange(0, 80_000), // 0m - 80m (0 - 80000mm)
            AT960Range.XR => new TrackerRange(0, 80_000), // 0m - 80m (0 - 80000mm)
            _ => throw new ArgumentOutOfRangeException(nameof(range), range, null)
        };

        /// <summary>
        /// The upper limit grows from 10000 to 20000 to 30000 for MR, LR and XR.
        /// </summary>
        public static TrackerRange CreateRange6D(this AT960Range range) => range switch
        {
            AT960Range.MR => new TrackerRange(1_200, 10_000), // 1.2m - 10m (1200 - 10000mm)
            AT960Range.LR => new TrackerRange(1_200, 20_000), // 1.2m - 20m (1200 – 20000mm)
            AT960Range.XR => new TrackerRange(1_200, 30_000), // 1.2m - 30m (1200 - 30000mm)
            _ => throw new ArgumentOutOfRangeException(nameof(range), range, null)
        };
    }
}
