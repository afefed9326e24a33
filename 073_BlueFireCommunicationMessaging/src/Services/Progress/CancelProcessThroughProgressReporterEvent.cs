/*
 * Progress event asking a reporter to cancel the process identified by the given id.
 */
using System;

namespace BlueFire.Communication.Messaging.Services.Progress
{
  [Serializable]
  public class CancelProcessThroughProgressReporterEvent : ProgressEvent
  {
    public CancelProcessThroughProgressReporterEvent(Guid processId) : base(processId) { }
  }
}
