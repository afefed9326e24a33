using Honeycomb.Sdk.v1_2.Adapter.Home;

namespace Honeycomb.Sdk.v1_2.Adapter.Home.Start
{
    /// <summary>
    /// The home element that hosts the start contents of the other elements (the Home tab, whose
    /// content is the start view).
    /// </summary>
    public interface IHomeElementStartContentHost : IHomeElementContent
    {
    }
}
