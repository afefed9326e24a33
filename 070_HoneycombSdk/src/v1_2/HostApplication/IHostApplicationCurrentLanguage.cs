/*
 * Exposes the host application's current language code as a read-only string.
 */
namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationCurrentLanguage : IHostApplication
    {
        string CurrentLanguageCode { get; }
    }
}
