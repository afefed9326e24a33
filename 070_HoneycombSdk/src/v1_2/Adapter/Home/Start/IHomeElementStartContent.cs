using Honeycomb.Sdk.v1_2.Adapter.Home;

namespace Honeycomb.Sdk.v1_2.Adapter.Home.Start
{
    /// <summary>
    /// A home element that has content on the start view.
    /// </summary>
    public interface IHomeElementStartContent : IHomeElement
    {
    }
}
