using System;

namespace BlueFire.Communication.Messaging.Services.Alignment
{
    /// <summary>
    /// Request to reset the alignment. 
    /// </summary>
    [Serializable]
    public class AlignmentResetEvent : ServiceEvent
    {
        /// <summary>
        /// If the alignment should return the object to it's original state. 
        /// </summary>
        public bool ResetToOriginalState { get; set; }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="resetToOriginalState"></param>
        public AlignmentResetEvent(bool resetToOriginalState = true)
        {
            // Defaults to true, so a plain new AlignmentResetEvent() asks for the object to go
            // back to its original state.
            ResetToOriginalState = resetToOriginalState;
        }
    }
}
