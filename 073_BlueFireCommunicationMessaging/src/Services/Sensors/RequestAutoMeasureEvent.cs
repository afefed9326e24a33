/*
 * Service event asking a sensor to measure a set of targets automatically, with settings, an
 * associated item, a stop-on-missing-target flag and an optional description.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Measurements;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [System.Serializable]
  public class RequestAutoMeasureEvent : ServiceEvent
  {
    public string Description;

    /// <summary>
    /// Because targets is a params array, a call without targets gives an empty array, not null.
    /// </summary>
    public RequestAutoMeasureEvent(BfKey sensorId,
      BfKey associatedItem,
      IMeasurementSettings settings,
      bool stopOnMissingTarget,
      params BfKey[] targets)
    {
      Sensor = sensorId;
      AssociatedItem = associatedItem;
      Settings = settings;
      Targets = targets;
      StopOnMissingTarget = stopOnMissingTarget;
    }

    public RequestAutoMeasureEvent(BfKey sensorId,
      BfKey associatedItem,
      IMeasurementSettings settings,
      bool stopOnMissingTarget,
      string description,
      params BfKey[] targets)
      : this(sensorId, associatedItem, settings, stopOnMissingTarget, targets)
    {
      // Wraps the text in parentheses: "left" becomes "(left)", and a null description becomes
      // "()". Description stays null when the other constructor is used.
      Description = "(" + description + ")";
    }

    public BfKey Sensor { get; set; }

    public BfKey AssociatedItem { get; set; }

    public IMeasurementSettings Settings { get; set; }

    public bool StopOnMissingTarget { get; set; }

    public BfKey[] Targets { get; set; }
  }
}
