namespace Honeycomb.Sdk.v1_2.HostApplication.Events
{
    /// <summary>
    /// Base of the host application's events.
    /// </summary>
    public interface IHostApplicationEvent : IHostApplication
    {
    }
}
