/*
 * Sets the stand-off limits of an Aicon white-light sensor from its working distance. Newtonsoft
 * calls the JsonConstructor with the stored WorkingDistance, so the limits are always recomputed
 * rather than read.
 */
using System;
using Newtonsoft.Json;

namespace BlueFire.Core.Data.Tools.WhiteLight.Aicon
{
  [Serializable]
  public class AiconSettings : WhiteLightSettings
  {
    [JsonConstructor]
    public AiconSettings(AiconWorkingDistance workingDistance)
    {
      WorkingDistance = workingDistance;

      // Any other working distance keeps the base defaults of 200 and 400, with TcpStandOff 0.
      switch (workingDistance)
      {
        case AiconWorkingDistance.D450:
          TcpStandOff = 370.0;
          MinStandOff = 259.0;
          MaxStandOff = 481.0;
          // This is π/4, the same value as the base default.
          FieldOfView = MaxAngleOfIncidence;
          break;
        case AiconWorkingDistance.D650:
          TcpStandOff = 540;
          MinStandOff = 380.0;
          MaxStandOff = 700.0;
          FieldOfView = MaxAngleOfIncidence;
          break;
      }
    }

    public AiconWorkingDistance WorkingDistance { get; set; }
  }
}
