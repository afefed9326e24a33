using Honeycomb.Sdk.v1_2.Adapter.Home;

namespace Honeycomb.Sdk.v1_2.Adapter.Home.Start
{
    /// <summary>
    /// The home element that hosts the start contents of the other elements (the Home tab).
    /// </summary>
    public interface IHomeElementStartContentHost : IHomeElement
    {
    }
}
