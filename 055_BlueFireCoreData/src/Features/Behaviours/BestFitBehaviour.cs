using System;

namespace BlueFire.Core.Data.Features.Behaviours
{
    /// <summary>
    /// Each flag allows one degree of freedom in the fit. All six are on by default, so the fit is
    /// a full rigid fit. Scale is off unless it is enabled.
    /// </summary>
    [Serializable]
    public class BestFitBehaviour : CreationBehaviour
    {
        #region Properties

        /// <summary>
        /// Gets or sets wether the target will be fitted in X
        /// </summary>
        public bool FitX { get; set; } = true;

        /// <summary>
        /// Gets or sets wether the target will be fitted in Y
        /// </summary>
        public bool FitY { get; set; } = true;

        /// <summary>
        /// Gets or sets wether the target will be fitted in Z
        /// </summary>
        public bool FitZ { get; set; } = true;

        /// <summary>
        /// Gets or sets wether the target will be fitted rotation around X
        /// </summary>
        public bool FitRx { get; set; } = true;

        /// <summary>
        /// Gets or sets wether the target will be fitted rotation around Y
        /// </summary>
        public bool FitRy { get; set; } = true;

        /// <summary>
        /// Gets or sets wether the target will be fitted rotation around Z
        /// </summary>
        public bool FitRz { get; set; } = true;

        /// <summary>
        /// Gets or sets wether the target and the Reference in cloud mode will be fitted in scale
        /// </summary>
        public bool FitScale { get; set; }

        #endregion
    }
}
