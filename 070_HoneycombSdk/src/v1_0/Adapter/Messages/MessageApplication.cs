/*
 * Message key with a single member, ApplicationChanged, for application-level messages.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Messages
{
    public enum MessageApplication
    {
        ApplicationChanged
    }
}
