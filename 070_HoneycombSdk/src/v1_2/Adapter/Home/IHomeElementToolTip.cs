/*
 * Extends a home element with a read-only tooltip text.
 */
namespace Honeycomb.Sdk.v1_2.Adapter.Home
{
    public interface IHomeElementToolTip : IHomeElement
    {
        string HomeElementToolTip { get; }
    }
}
