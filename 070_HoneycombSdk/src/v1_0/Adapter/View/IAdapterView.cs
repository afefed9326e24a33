using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;

using System.Collections.Generic;

namespace Honeycomb.Sdk.v1_0.Adapter.View
{
    /// <summary>
    /// Adapter that supplies views; the list is read-only, so the views are provided by the
    /// adapter.
    /// </summary>
    public interface IAdapterView : IAdapter
    {
        #region Properties

        /// <summary>
        /// Gets the views associated with the adapter.
        /// </summary>
        IList<IView> Views { get; }
        #endregion
    }

    
}
