/*
 * Event object contract exposing only a read-only string Identity.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Events
{
    public interface IEventObject
    {
        #region Properties

        string Identity { get; }

        #endregion
    }
}
