/*
 * Carries the CAD extraction mode for snapping frame generation and whether picking on the CAD is
 * enabled.
 */
using Newtonsoft.Json;
using BlueFire.Communication.Messaging.Services.FeatureGeneration;

namespace BlueFire.Communication.Messaging.Services.SnappingFrameGeneration
{
    [System.Serializable]
    public class SnappingFrameGenerationModeChangedEvent : ServiceEvent
    {
        /// <summary>
        /// Json.NET uses this constructor and fills both values by parameter name.
        /// </summary>
        [JsonConstructor]
        public SnappingFrameGenerationModeChangedEvent( CadExtractionMode extractionMode, bool enablePickOnCad )
        {
            ExtractionMode = extractionMode;
            EnablePickOnCad = enablePickOnCad;
        }

        public CadExtractionMode ExtractionMode { get; set; }

        public bool EnablePickOnCad { get; set; }
    }
}
