namespace BlueFire.Communication.Messaging.Services.UI
{
    /// <summary>
    /// Has no setter, so the value cannot change after construction.
    /// </summary>
    [System.Serializable]
    public class WizardFeatureGenerationModeChangedEvent : ServiceEvent
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="state">True if entering the mode, False if exiting.</param>
        public WizardFeatureGenerationModeChangedEvent( bool state )
        {
            Enabled = state;
        }

        /// <summary>
        /// True if entering the mode, False if exiting.
        /// </summary>
        public bool Enabled { get; }
    }
}
