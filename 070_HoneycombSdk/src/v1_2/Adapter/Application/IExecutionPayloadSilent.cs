using Honeycomb.Sdk.v1_0.Adapter.Application;

namespace Honeycomb.Sdk.v1_2.Adapter.Application
{
    /// <summary>
    /// A payload that is executed without showing the host application.
    /// </summary>
    public interface IExecutionPayloadSilent : IExecutionPayload
    {
    }
}
