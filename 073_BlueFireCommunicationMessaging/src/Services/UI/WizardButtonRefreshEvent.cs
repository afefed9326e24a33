using System.Collections.Generic;

namespace BlueFire.Communication.Messaging.Services.UI
{
    /// <summary>
    /// The caller's list is stored, not copied, so later changes to it show through this event.
    /// </summary>
    public class WizardButtonRefreshEvent : ServiceEvent
    {
        /// <summary>
        /// List of button names in renewed order
        /// </summary>
        public WizardButtonRefreshEvent( List<string> buttonList )
        {
            ButtonList = buttonList;
        }

        public List<string> ButtonList { get; }
    }
}
