/*
 * Message key with a single member, ViewChanged, for view-level messages.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Messages
{
    public enum MessageView
    {
        ViewChanged
    }
}
