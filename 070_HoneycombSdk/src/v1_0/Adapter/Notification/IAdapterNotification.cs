/*
 * Base for notification adapters, adding a read-only Name to IAdapter.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Notification
{
    public interface IAdapterNotification : IAdapter
    {
        #region Properties

        string Name { get; }

        #endregion
    }
}
