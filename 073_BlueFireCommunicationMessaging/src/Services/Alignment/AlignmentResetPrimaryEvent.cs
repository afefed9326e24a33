using System;

namespace BlueFire.Communication.Messaging.Services.Alignment
{
    /// <summary>
    /// Alignment reset primary event
    /// </summary>
    [Serializable]
    public class AlignmentResetPrimaryEvent : ServiceEvent
    { }
}
