/*
 * A validation result for one motion. Its MachineId lets TryFindPreviousMotionId in ValidationInfo
 * match earlier motions of the same machine.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Services.Validation
{
  [System.Serializable]
  public class MotionValidationInfo : ValidationInfo
  {
    #region Public Properties

    public BfKey MachineId { get; set; }

    public List<PreviewSet> Preview { get; set; } = new List<PreviewSet>();

    #endregion
  }
}
