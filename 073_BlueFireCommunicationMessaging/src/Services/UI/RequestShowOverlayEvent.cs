/*
 * Asks to show an overlay, optionally with plain text, an id and a mode.
 */
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.UI
{
    [System.Serializable]
    public class RequestShowOverlayEvent : ServiceEvent
    {
        /// <summary>
        /// Leaves Text and Id null and Mode at its default enum value.
        /// </summary>
        public RequestShowOverlayEvent()
        {
        }

        /// <summary>
        /// Giving text always sets Mode to PlainText; Id stays null.
        /// </summary>
        public RequestShowOverlayEvent( string text )
        {
            Text = text;
            Mode = OverlayMode.PlainText;
        }

        public BfKey Id { get; set; }
        public string Text { get; set; }
        public OverlayMode Mode { get; set; }
    }
}
