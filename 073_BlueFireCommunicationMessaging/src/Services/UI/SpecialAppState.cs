using BlueFire.Communication.Messaging.Services.UI;

namespace BlueFire.Communication.Messaging.Services.UI
{
    /// <summary>
    /// WasAccepted is always the negation of WasCanceled. Both are set once by the constructor and
    /// are read-only after that.
    /// </summary>
    public class SpecialAppState
    {
        /// <summary>
        /// SwitchedTabs defaults to false and, unlike the other members, can still be changed after
        /// construction.
        /// </summary>
        public SpecialAppState(SpecialMode from, SpecialMode to, bool wasCanceled, bool switchedTabs=false)
        {
            ChangingFrom = from;
            ChangingTo = to;
            WasAccepted = !wasCanceled;
            WasCanceled = wasCanceled;
            SwitchedTabs = switchedTabs;
        }
        /// <summary>
        /// The mode that is being changed from.
        /// </summary>
        public SpecialMode ChangingFrom { get; }

        /// <summary>
        /// The mode that is being changed to.
        /// </summary>
        public SpecialMode ChangingTo { get; }

        /// <summary>
        /// True if the user cancels the change in mode.
        /// </summary>
        public bool WasCanceled { get; }

        /// <summary>
        /// True if the user accepted the change in mode.
        /// </summary>
        public bool WasAccepted { get; }

        /// <summary>
        /// True if the user switched right directly through the tabs.
        /// </summary>
        public bool SwitchedTabs { get; set; }
    }
}
