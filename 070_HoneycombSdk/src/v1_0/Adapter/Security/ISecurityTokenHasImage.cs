namespace Honeycomb.Sdk.v1_0.Adapter.Security
{
    /// <summary>
    /// Token that also carries a user picture as an untyped object.
    /// </summary>
    public interface ISecurityTokenHasImage : ISecurityToken
    {
        #region Properties

        /// <summary>
        /// Gets or sets the thumbnail.
        /// </summary>
        object Image { get; set; }

        #endregion
    }
}
