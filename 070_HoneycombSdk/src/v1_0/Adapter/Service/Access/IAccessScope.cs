namespace Honeycomb.Sdk.v1_0.Adapter.Service.Access
{
    public interface IAccessScope
    {
        #region Properties

        /// <summary>
        /// Gets the display name of the scope.
        /// </summary>
        string Name { get; }

        #endregion
    }
}
