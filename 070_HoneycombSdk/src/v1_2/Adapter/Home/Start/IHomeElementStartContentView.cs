/*
 * Extends home start content with a read-only view that supplies that start content.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.View;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Home.Start
{
    public interface IHomeElementStartContentView : IHomeElementStartContent
    {
        IView HomeElementStartContentView { get; }
    }
}
