namespace BlueFire.Communication.Messaging.Services.UI
{
    /// <summary>
    /// Analyzing is fixed at construction and has no setter.
    /// </summary>
    [System.Serializable]
    public class PreparingCadForAnalysisModeChangedEvent : ServiceEvent
    {
        /// <summary>
        /// True iff we are entering CAD analysis mode.
        /// </summary>
        public bool Analyzing { get; }

        public PreparingCadForAnalysisModeChangedEvent( bool analyzing )
        {
            Analyzing = analyzing;
        }
    }
}
