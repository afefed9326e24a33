using BlueFire.Communication.Messaging.Services.FeatureGeneration;
using LanreFen.BlueFire.Core.Data;
using BlueFire.Core.Data.Primitives;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.Alignment
{
    /// <summary>
    /// Alignment mode Changed event
    /// </summary>
    [Serializable]
    public class AlignmentModeChangedEvent : ServiceEvent
    {
        /// <summary>
        /// CAD Extraction Mode
        /// </summary>
        public CadExtractionMode ExtractionMode { get; set; }

        /// <summary>
        ///  The new alignment mode
        /// </summary>
        public AlignmentMode Mode { get; set; }

        /// <summary>
        ///  If single constraint mode.
        /// </summary>
        public bool SingleConstraint { get; set; }

        /// <summary>
        /// Constructor
        /// </summary>
        [JsonConstructor]
        public AlignmentModeChangedEvent(CadExtractionMode extractionMode, AlignmentMode mode, bool singleConstraint)
        {
            // The three constructor parameter names match the property names, which lets Json.NET
            // bind them when it rebuilds this event from JSON.
            ExtractionMode = extractionMode;
            Mode = mode;
            // Kept on the event so that receivers of a mode change learn whether single-constraint
            // alignment is in force.
            SingleConstraint = singleConstraint;
        }

    }
}
