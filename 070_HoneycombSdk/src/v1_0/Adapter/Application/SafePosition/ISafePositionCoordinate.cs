/*
 * Safe position given as settable decimal X, Y and Z coordinates, extending ISafePosition.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Application.SafePosition
{
    public interface ISafePositionCoordinate : ISafePosition
    {
        #region Properties

        decimal X { get; set; }

        decimal Y { get; set; }

        decimal Z { get; set; }

        #endregion
    }
}
