/*
 * Pairs a probe name with a tip name as settable strings.
 */
namespace Honeycomb.Sdk.v1_2.Probe.DefaultImplementation
{
  public class ProbeTip : IProbeTip
  {
    #region IProbeTip

    public string Probe { get; set; }

    public string Tip { get; set; }

    #endregion
  }
}
