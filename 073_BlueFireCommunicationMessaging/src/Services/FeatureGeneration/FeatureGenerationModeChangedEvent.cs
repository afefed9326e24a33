/*
 * Announces feature generation settings: the generation mode, the CAD extraction mode, and flags
 * for picking on CAD and for flange feature mode.
 */
using System;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.FeatureGeneration
{
    [System.Serializable]
   public class FeatureGenerationModeChangedEvent : ServiceEvent
   {
       /// <summary>
       /// The parameter order differs from the assignment order, but each name matches its
       /// property, so JSON binding by name is unaffected.
       /// </summary>
       [JsonConstructor]
       public FeatureGenerationModeChangedEvent(FeatureGenerationMode mode, CadExtractionMode extractionMode, bool enablePickOnCad, bool enableFlangeFeatureMode)
       {
           Mode = mode;
           EnablePickOnCad = enablePickOnCad;
           EnableFlangeFeatureMode = enableFlangeFeatureMode;
           ExtractionMode = extractionMode;
       }

       public FeatureGenerationMode Mode { get; set; }
       public CadExtractionMode ExtractionMode { get; set; }
       public bool EnablePickOnCad { get; set; }
       public bool EnableFlangeFeatureMode { get; set; }
    }
}
