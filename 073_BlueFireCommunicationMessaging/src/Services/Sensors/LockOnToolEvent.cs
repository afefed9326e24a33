/*
 * Two sensor events: a lock-on request carrying a position, serial number, face id and optional
 * device type, and its result carrying an id and a success flag.
 */
using BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class LockOnToolEvent : SensorEvent
  {
    public Point Position { get; set; }

    public string SerialNumber { get; set; }

    public int FaceID { get; set; }

    /// <summary>
    /// Nullable, so it is null when no device type was given.
    /// </summary>
    public DeviceType? DeviceType { get; set; }
  }

  [Serializable]
  public class LockOnToolResultEvent : SensorEvent
  {
    [JsonProperty]
    public Guid Id { get; set; }

    [JsonProperty]
    public bool Success { get; set; }
  }
}
