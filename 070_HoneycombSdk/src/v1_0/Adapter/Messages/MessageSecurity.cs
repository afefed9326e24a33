namespace Honeycomb.Sdk.v1_0.Adapter.Messages
{
    /// <summary>
    /// Message keys for security notices, such as a change of access scope.
    /// </summary>
    public enum MessageSecurity
    {
        ScopeChanged
    }
}
