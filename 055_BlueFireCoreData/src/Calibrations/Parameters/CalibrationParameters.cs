using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Calibrations.Parameters
{
    /// <summary>
    /// Abstract base for one component's calibration values. Component is the key of the component
    /// that these values apply to.
    /// </summary>
    [Serializable]
    public abstract class CalibrationParameters : Item
    {
        #region Properties

        /// <summary>
        /// Gets or sets the component of the parameters.
        /// </summary>
        public BfKey Component { get; set; }

        #endregion
    }
}
