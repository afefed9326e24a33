/*
 * Declares an event raised when a container is ready; handlers receive the IHoneycombContainer as
 * the sender.
 */
#region using
using Honeycomb.Sdk.v1_0;
#endregion

namespace Honeycomb.Sdk.v1_2.Container.Events
{
    public delegate void ContainerReadyHandler(IHoneycombContainer i_Sender);

    public interface IContainerReady
    {
        event ContainerReadyHandler ContainerReady;
    }
}
