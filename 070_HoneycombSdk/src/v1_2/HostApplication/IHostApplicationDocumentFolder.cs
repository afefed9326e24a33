/*
 * Exposes the host application's document folder as a read-only string.
 */
namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationDocumentFolder : IHostApplication
    {
        string HostApplicationDocumentFolder { get; }
    }
}
