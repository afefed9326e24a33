/*
 * An error for a joint value outside a limit, keyed by the joint, with an empty status string and
 * the Simulation category. Both short constructors chain into the full one, which is also the one
 * Newtonsoft.Json uses. IsNominalLimitError records which short form was used.
 */
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects
{
  using System;
  using Data;

  [Serializable]
  public class LimitError : Error
  {
    #region Public Fields

    public readonly bool IsNominalLimitError;

    #endregion

    #region Constructors

    [JsonConstructor]
    public LimitError( BfKey jointId, double state, double limit, double nominalValue, double nominalLimit, bool isNominalLimitError) 
      : base( string.Empty, jointId )
    {
      Category = Category.Simulation;
      State = state;
      Limit = limit;
      NominalValue = nominalValue;
      NominalLimit = nominalLimit;
      IsNominalLimitError = isNominalLimitError;
    }

    /// <summary>
    /// Copies state and limit into the nominal pair and clears the flag. For example, (j, 2.1, 2.0)
    /// gives NominalValue 2.1, NominalLimit 2.0 and IsNominalLimitError false.
    /// </summary>
    public LimitError( BfKey jointId, double state, double limit )
    : this(jointId, state, limit, state, limit,false)
    {
    }

    /// <summary>
    /// Keeps separate nominal values and sets IsNominalLimitError to true.
    /// </summary>
    public LimitError( BfKey jointId, double state, double limit, double nominalValue, double nominalLimit )
    : this(jointId, state, limit, nominalValue, nominalLimit,true)
    {
    }

    #endregion

    #region Public Properties

    public double State { get; }

    public double Limit { get; }

    public double NominalValue { get; }

    public double NominalLimit { get; }

    #endregion
  }
}
