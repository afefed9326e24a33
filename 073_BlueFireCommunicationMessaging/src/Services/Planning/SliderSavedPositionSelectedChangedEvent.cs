/*
 * Reports that a saved slider position's selection changed, giving its key and new selected state.
 */
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    public class SliderSavedPositionSelectedChangedEvent : ServiceEvent
    {
        public BfKey Id { get; set; }

        public bool IsSelected { get; set; }
    }
}
