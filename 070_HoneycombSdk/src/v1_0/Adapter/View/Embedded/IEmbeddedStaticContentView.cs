using Honeycomb.Sdk.v1_0.Adapter;

namespace Honeycomb.Sdk.v1_0.Adapter.View.Embedded
{
    /// <summary>
    /// An embedded view that an adapter always supplies (in its Views list).
    /// </summary>
    public interface IEmbeddedStaticContentView : IEmbeddedContentView, IValidate
    {
    }

    /// <summary>
    /// An embedded view that a provider makes available at run time.
    /// </summary>
    public interface IEmbeddedDynamicContentView : IEmbeddedContentView
    {
    }
}
