/*
 * Opens a progress reporter for a process id, either with a known step count or as indeterminate.
 */
using System;

namespace BlueFire.Communication.Messaging.Services.Progress
{
    [Serializable]
    public class OpenProgressReporterEvent : ProgressEvent
    {
        /// <summary>
        /// Determinate form; totalSteps is stored without any range check.
        /// </summary>
        public OpenProgressReporterEvent(Guid processId, int totalSteps, bool canCancel = false, bool isBlocking = false, string message = null)
            : base(processId)
        {
            IsIndeterminate = false;
            TotalSteps = totalSteps;
            IsCancelable = canCancel;
            IsBlocking = isBlocking;
            Message = message;
        }

        /// <summary>
        /// Indeterminate form: TotalSteps is set to -1, which marks it apart from a counted run.
        /// For example, passing an id and true gives a cancelable indeterminate reporter.
        /// </summary>
        public OpenProgressReporterEvent(Guid processId, bool canCancel = false, bool isBlocking = false, string message = null)
            : base(processId)
        {
            IsIndeterminate = true;
            TotalSteps = -1;
            IsCancelable = canCancel;
            IsBlocking = isBlocking;
            Message = message;
        }

        public bool IsIndeterminate { get; set; }
        public int TotalSteps { get; set; }
        public bool IsBlocking { get; set; }
        public bool IsCancelable { get; set; }
        public string Message { get; set; }
    }
}
