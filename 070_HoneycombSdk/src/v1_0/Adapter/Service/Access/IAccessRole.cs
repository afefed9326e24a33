namespace Honeycomb.Sdk.v1_0.Adapter.Service.Access
{
    public interface IAccessRole
    {
        #region Properties

        /// <summary>
        /// Gets the display name of the role.
        /// </summary>
        string Name { get; }

        #endregion
    }
}
