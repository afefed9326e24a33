/*
 * Request-response event asking for a motion preview of a machine towards either a joint set or a
 * Cartesian transform, with Preview starting as an empty list. Both constructors sort the motion
 * parameters into JointParameters or LinearParameters by their runtime type, and IsLinear is
 * derived from which one was filled.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Motion;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.RequestResponse
{
  [Serializable]
  public class RequestMotionPreviewEvent : RequestResponseEvent
  {
    [JsonConstructor]
    public RequestMotionPreviewEvent(JointSet jointSet, BfKey machineId, IMotionParameters parameters) : base(Guid.NewGuid())
    {
      JointSet = jointSet;
      MachineId = machineId;

      // The joint case is tested first, so an object implementing both interfaces is stored as
      // joint parameters; null, or an object implementing neither, leaves both properties null and
      // IsLinear false.
      switch (parameters)
      {
        case IJointMotionParameters jointMotionParameters:
          JointParameters = jointMotionParameters;
          break;
        case ILinearMotionParameters motionParameters:
          LinearParameters = motionParameters;
          break;
      }
    }

    public RequestMotionPreviewEvent(Transform transform, BfKey machineId, IMotionParameters parameters) : base(Guid.NewGuid())
    {
      Transform = transform;
      MachineId = machineId;

      switch (parameters)
      {
        case IJointMotionParameters jointMotionParameters:
          JointParameters = jointMotionParameters;
          break;
        case ILinearMotionParameters motionParameters:
          LinearParameters = motionParameters;
          break;
      }
    }

    /// <summary>
    /// Kept out of JSON because it is recomputed from LinearParameters after deserialization.
    /// </summary>
    [JsonIgnore]
    public bool IsLinear => LinearParameters != null;

    public JointSet JointSet { get; set; }
    public Transform Transform { get; set; }
    public BfKey MachineId { get; set; }
    public List<JointSet> Preview { get; set; } = new List<JointSet>();
    public ILinearMotionParameters LinearParameters { get; set; }
    public IJointMotionParameters JointParameters { get; set; }
  }
}
