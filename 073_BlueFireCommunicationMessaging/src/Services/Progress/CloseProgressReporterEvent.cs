/*
 * Progress event telling the reporter for the given process id to close.
 */
using System;

namespace BlueFire.Communication.Messaging.Services.Progress
{
  [Serializable]
  public class CloseProgressReporterEvent : ProgressEvent
  {
    public CloseProgressReporterEvent(Guid processId) : base(processId) { }
  }
}
