using Honeycomb.Sdk.v1_0;

namespace Honeycomb.Sdk.v1_2.Adapter.Home
{
    /// <summary>
    /// An adapter that shows on the start page.
    /// </summary>
    public interface IHomeElement : IAdapter
    {
    }

    /// <summary>
    /// A home element with content of its own (a tab, listed by its label).
    /// </summary>
    public interface IHomeElementContent : IHomeElementLabel
    {
    }
}
