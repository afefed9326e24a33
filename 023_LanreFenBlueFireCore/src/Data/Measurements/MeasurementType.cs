namespace LanreFen.BlueFire.Core.Data.Measurements
{
    /// <summary>
    /// Kind of measurement; each summary below states the mode it belongs to.
    /// </summary>
    public enum MeasurementType
    {
        /// <summary>
        /// Sets of a couple of points in continuous mode
        /// </summary>
        Single,

        /// <summary>
        /// Single point in continuous Mode (Bursts are possible)
        /// </summary>
        Stream,

        /// <summary>
        /// Highly accurate point cloud in continuous Mode
        /// </summary>
        Cloud,

        /// <summary>
        /// Simple larger area in continuous Mode, normal registration
        /// </summary>
        Tile
    }
}
