/*
 * A base validation record for one task, holding timing, errors, warnings and a link to the record
 * before it. The Previous links form a chain that TryFindPreviousMotionId walks backwards.
 * IsTaskValid is virtual so composite subclasses can fold in their children's results.
 */
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.StatusObjects;

namespace LanreFen.BlueFire.Core.Services.Validation
{
  [Serializable]
  public class ValidationInfo
  {
    #region Public Properties

    public string Name { get; set; }
    public int ThreadId { get; set; }
    public bool IsPrecondition { get; set; }

    public ValidationInfo Previous { get; set; }
    public BfKey CommandId { get; set; }

    public TimeSpan StartTime { get; set; } = TimeSpan.Zero;
    public TimeSpan EndTime { get; set; } = TimeSpan.Zero;

    /// <summary>
    /// Both times default to zero, so Duration is zero until they are set. It is negative if
    /// EndTime is earlier than StartTime.
    /// </summary>
    public TimeSpan Duration
    {
      get { return EndTime - StartTime; }
    }

    public List<StatusObject> Errors { get; set; } = new List<StatusObject>();
    public List<StatusObject> Warnings { get; set; } = new List<StatusObject>();

    public virtual bool IsTaskValid
    {
      get { return Errors.Count == 0; }
    }

    /// <summary>
    /// Checks the nearest earlier record first and moves outward, returning the CommandId of the
    /// first MotionValidationInfo whose MachineId equals the argument. The current record is not
    /// checked. previousId stays null when nothing matches.
    /// </summary>
    public bool TryFindPreviousMotionId( BfKey currentMotionMachineId, out BfKey previousId )
    {
      previousId = null;
      var previous = Previous;
      while( previous != null )
      {
        // Equals is called on the argument rather than on the stored MachineId, so a null argument
        // throws as soon as a motion record is reached.
        if( previous is MotionValidationInfo motion && currentMotionMachineId.Equals( motion.MachineId ) )
        {
          previousId = motion.CommandId;
          return true;
        }

        previous = previous.Previous;
      }

      return false;
    }

    #endregion
  }
}
