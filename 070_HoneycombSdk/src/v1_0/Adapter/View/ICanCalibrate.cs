using Honeycomb.Sdk.v1_0.Adapter.View.Security;

namespace Honeycomb.Sdk.v1_0.Adapter.View
{
    /// <summary>
    /// The view scope of calibrating from the start page, asked as PermissionFactory&lt;ICanCalibrate&gt;.
    /// </summary>
    public interface ICanCalibrate : IViewScope
    {
    }
}
