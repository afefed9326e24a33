/*
 * A validation result that is valid only when it has no errors of its own and every child reports
 * valid. An empty Children list counts as valid.
 */
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Services.Validation
{
  public class LockResourceValidationInfo : ValidationInfo
  {
    #region Public Properties

    public List<ValidationInfo> Children { get; set; } = new List<ValidationInfo>();

    public override bool IsTaskValid
    {
      get
      {
        return Errors.Count == 0 && Children.All( c => c.IsTaskValid );
      }
    }

    #endregion
  }
}
