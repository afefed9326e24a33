/*
 * Names the jingle to play.
 */
using BlueFire.Communication.Messaging.Services.UI;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.UI
{
    [System.Serializable]
    public class PlaySoundEvent : ServiceEvent
    {
        /// <summary>
        /// The only constructor, so each instance starts with a jingle, though the setter can
        /// change it.
        /// </summary>
        public PlaySoundEvent( Jingle jingle )
        {
            Jingle = jingle;
        }

        public Jingle Jingle { get; set; }
    }
}
