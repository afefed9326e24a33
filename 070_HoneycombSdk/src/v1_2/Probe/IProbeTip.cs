/*
 * Identifies a probe tip by settable probe and tip name strings.
 */
namespace Honeycomb.Sdk.v1_2.Probe
{
    public interface IProbeTip
    {
        string Probe { get; set; }

        string Tip { get; set; }
    }
}
