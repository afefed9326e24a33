using BlueFire.Core.Data.Programs.Commands;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.UI
{
    /// <summary>
    /// Event for requesting the execution preview of a certain command. 
    /// </summary>
    [System.Serializable]
    public class CommandPreviewRequestEvent : ServiceEvent
    {
        /// <summary>
        /// The id of the command to preview execution.
        /// </summary>
        public BfKey CommandId { get; set; }

        /// <summary>
        /// True if the taskState should be applied.
        /// </summary>
        public bool MoveMachine { get; set; }

        /// <summary>
        /// The task state to use when performing the preview, when <see cref="MoveMachine"/> is true.
        /// </summary>
        public TaskState TaskState { get; set; }
    }
}
