namespace Honeycomb.Sdk.v1_0.Adapter.Security
{
    /// <summary>
    /// A permission asked of the security services (an AllowableActivity or AllowableView).
    /// </summary>
    public interface IPermission
    {
        bool Equals(IPermission i_Other);
    }
}
