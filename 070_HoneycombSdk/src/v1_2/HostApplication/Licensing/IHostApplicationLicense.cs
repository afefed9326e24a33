namespace Honeycomb.Sdk.v1_2.HostApplication.Licensing
{
    /// <summary>
    /// Base of the host application's licence queries.
    /// </summary>
    public interface IHostApplicationLicense : IHostApplication
    {
    }
}
