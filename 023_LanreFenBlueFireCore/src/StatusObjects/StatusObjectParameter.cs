/*
 * Pairs a named value with an operation type, for use in StatusObjectCompoundParameters.
 */
namespace LanreFen.BlueFire.Core.StatusObjects
{
  using System;

  public class StatusObjectParameter
  {
    #region Public Properties

    public Object ParameterValue { get; set; }

    public ParameterOperationType OperationType { get; set; }

    public string ParameterName { get; set; }

    #endregion
  }
}
