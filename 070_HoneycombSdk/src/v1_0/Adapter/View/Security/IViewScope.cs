using Honeycomb.Sdk.v1_0.Adapter.View;

namespace Honeycomb.Sdk.v1_0.Adapter.View.Security
{
    /// <summary>
    /// A view whose showing is governed by an AllowableView permission.
    /// </summary>
    public interface IViewScope : IView
    {
    }
}
