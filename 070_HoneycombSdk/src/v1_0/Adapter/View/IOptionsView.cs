namespace Honeycomb.Sdk.v1_0.Adapter.View
{
    /// <summary>
    /// A view that an adapter adds to the start page's settings page.
    /// </summary>
    public interface IOptionsView : IView
    {
    }
}
