/*
 * Updates the progress reporter of a process, identified by id, with a step and an optional
 * message.
 */
using System;

namespace BlueFire.Communication.Messaging.Services.Progress
{
    [Serializable]
    public class UpdateProgressReporterEvent : ProgressEvent
    {
        public UpdateProgressReporterEvent(Guid processId, int currentStep, string message = null)
            : base(processId)
        {
            CurrentStep = currentStep;
            Message = message;
        }

        /// <summary>
        /// Message-only form; CurrentStep stays 0, the int default.
        /// </summary>
        public UpdateProgressReporterEvent(Guid processId, string message = null)
            : base(processId)
        {
            Message = message;
        }

        public int CurrentStep { get; set; }
        public string Message { get; set; }
    }
}
