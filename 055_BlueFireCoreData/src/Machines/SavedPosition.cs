using LanreFen.BlueFire.Core.Data;
using System;

namespace BlueFire.Core.Data.Machines
{
    /// <summary>
    /// save an external axis position, to be restored, upon startup, for instance.
    /// </summary>
    [Serializable]
    public class SavedPosition : Item
    {

        #region Members

        /// <summary>
        /// The joint values of the external axis that is to be restored.
        /// </summary>
        public LanreFen.BlueFire.Core.Math.JointSet JointState { get; set; }

        #endregion
    }
}
