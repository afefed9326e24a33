using BlueFire.Core.Data.Tools;
using System;
using System.Runtime.Serialization;
using System.Collections.Generic;

namespace BlueFire.Core.Data.Machines
{
    /// <summary>
    /// base class for robot and extension with tools
    /// </summary>
    [Serializable]
    public class BaseRobotWithTool : BaseRobot
    {

        #region Members
        /// <summary>
        /// Wrench has to be given explicitly.
        /// </summary>
        public List<Tool> Tools { get; set; } = new List<Tool>();
        #endregion

        #region Func

        /// <inheritdoc />
        [OnDeserialized]
        internal new void OnDeserializedMethod(StreamingContext context)
        {
            // The call chain runs through BaseRobot to Machine, so defaults at every level are
            // restored.
            base.OnDeserializedMethod(context);

            // Tools can be null after deserialization; replacing it keeps callers free of null
            // checks.
            if (Tools == null)

            {
                Tools = new List<Tool>();
            }
        }

        #endregion Func
    }
}
