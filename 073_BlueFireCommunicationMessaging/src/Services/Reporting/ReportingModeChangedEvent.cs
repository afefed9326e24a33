/*
 * Service event that carries a measurement mode, a CAD extraction mode and an extraction on/off
 * flag together, so a listener gets all three reporting settings in one message.
 */
using BlueFire.Communication.Messaging.Services.FeatureGeneration;
using System;

namespace BlueFire.Communication.Messaging.Services.Reporting
{
  [Serializable]
  public class ReportingModeChangedEvent : ServiceEvent
  {
    /// <summary>
    /// All three values are stored as given; no combination is checked here.
    /// </summary>
    public ReportingModeChangedEvent(MeasurementMode measurementMode, CadExtractionMode extractionMode, bool enableCadExtraction)
    {
      MeasurementMode = measurementMode;
      ExtractionMode = extractionMode;
      EnableCadExtraction = enableCadExtraction;
    }

    public MeasurementMode MeasurementMode { get; set; }

    public CadExtractionMode ExtractionMode { get; set; }

    public bool EnableCadExtraction { get; set; }
  }
}
