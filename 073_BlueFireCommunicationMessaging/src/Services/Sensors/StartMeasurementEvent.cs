/*
 * Service event starting a measurement on a sensor with the given settings; Tool and PatchId are
 * set separately from the constructors.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class StartMeasurementEvent : ServiceEvent
  {
    [JsonConstructor]
    public StartMeasurementEvent()
    {

    }

    public StartMeasurementEvent(BfKey sensor, IMeasurementSettings settings)
    {
      Sensor = sensor;
      Settings = settings;
    }

    public BfKey Sensor { get; set; }

    public BfKey Tool { get; set; }

    public IMeasurementSettings Settings { get; set; }

    public BfKey PatchId { get; set; }

    /// <summary>
    /// Defaults to the identity transform, so a sender that never sets it passes an unchanged
    /// transform rather than null.
    /// </summary>
    public Transform ToCellTransform { get; set; } = Transform.Identity;
  }
}
