namespace Honeycomb.Sdk.v1_0.Adapter.View
{
    /// <summary>
    /// A view that an adapter supplies.
    /// </summary>
    public interface IView
    {
    }
}
