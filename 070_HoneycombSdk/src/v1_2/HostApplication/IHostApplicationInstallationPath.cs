/*
 * Exposes the host application's installation folder as a read-only string.
 */
namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationInstallationPath : IHostApplication
    {
        string HostApplicationInstallationFolder { get; }
    }
}
