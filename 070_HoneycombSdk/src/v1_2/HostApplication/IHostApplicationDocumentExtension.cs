/*
 * Exposes the file extension of host application documents as a read-only string.
 */
#region using
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationDocumentExtension : IHostApplication
    {
        string HostApplicationDocumentExtension { get; }
    }
}
