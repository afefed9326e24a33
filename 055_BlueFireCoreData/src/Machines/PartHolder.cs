using System.Collections.Generic;
using BlueFire.Core.Data.Alignments;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;
using System.Runtime.Serialization;
using LanreFen.BlueFire.Core.Data.Machines;

namespace BlueFire.Core.Data.Machines
{
    /// <summary>
    /// A robot which holds a part and give it to a tool
    /// </summary>
    [Serializable]
    public class PartHolder : BaseRobotWithTool
    {
        #region Members
        /// <summary>
        /// The already linked robot
        /// </summary>
        public BfKey LinkedRobot { get; set; }
        /// <summary>
        /// The part holder id to identify the different partholders.
        /// </summary>
        public PartHolderId PartHolderId { get; set; }
        #endregion

        #region Optional Elements
        /// <summary>
        /// If the part can be attach to a fixture and not on the partholder directly
        /// </summary>
        public BfKey Fixture { get; set; }

        /// <summary>
        /// The compensation alignment for this PartHolder.
        /// In the Planning it will only use the Link function to apply the current selection to all CopyObjects / Execution.
        /// </summary>
        [JsonIgnore]
        public List<CompensationAlignment> ExecutionAlignments { get; set; } = new List<CompensationAlignment>();

        #endregion
        #region Func

        /// <inheritdoc />
        [OnDeserialized]
        internal new void OnDeserializedMethod(StreamingContext context)
        {
            // The tools are only for the teach table and the kinematik of this part holder 
            // if its a table with tools
            if ((Tools != null) && (Tools.Count > 0))
            {
                // A loaded part holder with tools always ends up with an empty tool list, and the
                // base hooks are not called from here.
                Tools = new List<BlueFire.Core.Data.Tools.Tool>();
            }
        }
        #endregion Func
    }
}
