/*
 * A serializable record of a joint's real maximum and minimum limits. It does not derive from
 * Warning or StatusObject. Newtonsoft.Json builds it through the constructor, whose parameter
 * names match the properties.
 */
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.StatusObjects.WarningObjects
{
  using Data;

  [System.Serializable]
  public class JointLimitMissmatch
  {
    #region Constructors

    [JsonConstructor]
    public JointLimitMissmatch( BfKey jointId, double realMaxLimit, double realMinLimit )
    {
      JointId = jointId;
      RealMaxLimit = realMaxLimit;
      RealMinLimit = realMinLimit;
    }

    #endregion

    #region Public Properties

    public BfKey JointId { get; set; }

    public double RealMaxLimit { get; set; }

    public double RealMinLimit { get; set; }

    #endregion
  }
}
