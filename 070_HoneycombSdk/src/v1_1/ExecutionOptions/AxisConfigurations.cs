/*
 * The six ordered pairs that can be formed from two different axes among X, Y and Z.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    public enum AxisConfigurations
    {
        XY,
        YX,
        YZ,
        ZY,
        ZX,
        XZ
    }
}
