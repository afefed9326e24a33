/*
 * Gives read-only access to the ChannelProvider that the implementer holds.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Events
{
    public interface IEventChannelPublisher
    {
        #region Properties

        ChannelProvider ChannelProvider { get; }
        #endregion
    }
   
}
