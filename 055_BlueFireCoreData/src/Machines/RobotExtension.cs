using BlueFire.Core.Data.Alignments;
using System.Collections.Generic;
using System;
using System.Runtime.Serialization;

namespace BlueFire.Core.Data.Machines
{    /// <summary>
     /// base class for an extension
     /// </summary>
    [Serializable]
    public class RobotExtension : BaseRobot
    {
        #region Members
        /// <summary>
        /// Saved external axis position for that extension. Can be used for a warmup position.
        /// </summary>
        public List<SavedPosition> SavedPositions { get; set; } = new List<SavedPosition>();
        #endregion
        #region Func

        /// <inheritdoc />
        [OnDeserialized]
        internal new void OnDeserializedMethod(StreamingContext context)
        {
            // Base defaults are restored first, then the extension-specific list.
            base.OnDeserializedMethod(context);

            // Same null guard as the base lists, so SavedPositions is never null after loading.
            if (SavedPositions == null)
            {
                SavedPositions = new List<SavedPosition>();
            }
        }
        #endregion Func
    }
}
