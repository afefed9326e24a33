/*
 * Reports whether wizard alignment mode is on.
 */
namespace BlueFire.Communication.Messaging.Services.UI
{
    [System.Serializable]
    public class WizardAlignmentModeChangedEvent : ServiceEvent
    {
        public WizardAlignmentModeChangedEvent( bool state )
        {
            Enabled = state;
        }

        /// <summary>
        /// Get-only, fixed at construction.
        /// </summary>
        public bool Enabled { get; }
    }
}
