namespace BlueFire.Core.Data.Machines.Configurations
{
    /// <summary>
    /// Robot configuration.
    /// </summary>
    public sealed class RobotConfiguration
    {
        #region Optional Elements

        /// <summary>
        /// Both sections are null unless they are set.
        /// </summary>
        public TimeOutSettings TimeOutSettings { get; set; }
        public ToleranceSettings ToleranceSetting { get; set; }


        #endregion
    }
    public sealed class TimeOutSettings
    {
        #region Attributtes
        /// <summary>
        /// Timeout for execute completed in [ms]
        /// </summary>
        public int MotionStartedTimeout { get; set; } = 5000;
        /// <summary>
        /// Timeout values are in ms: 60 s for motion completed, 300 s for execute completed; the
        /// last two are poll and delay intervals.
        /// </summary>
        public int MotionCompletedTimeout { get; set; } = 60000;
        public int ExecuteCompletedTimeout { get; set; } = 300000;
        public int MotionMonitorInterval { get; set; } = 200;
        public int MotionDelayInterval { get; set; } = 1000;

        #endregion
    }
    /// <summary>
    /// Tolerance arrays default to null and must be set before destination checks can use them.
    /// </summary>
    public sealed class ToleranceSettings
    {

        #region Attributes

        /// <summary>
        /// determine if the robot should check destination position when motion is done!
        /// </summary>
        public bool IsCheckDestinationPosition { get; set; } = false;

        /// <summary>
        /// Tolerance values [radian, millimeter]
        /// </summary>
        public float[] Tolerance { get; set; }

        /// <summary>
        /// Destination tolerance values [radian, millimeter]
        /// </summary>
        public float[] DestinationTolerance { get; set; }


        #endregion
    }
}
