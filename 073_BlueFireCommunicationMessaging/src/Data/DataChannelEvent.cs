using System;

namespace BlueFire.Communication.Messaging.Data
{
    /// <summary>
    /// Base class for events on the data channel.
    /// </summary>
    [Serializable]
    public abstract class DataChannelEvent : Event
    {
        /// <summary>
        /// Every subclass reports the data channel unless it overrides this.
        /// </summary>
        public override Channel Channel => Channel.Data;
    }
}
