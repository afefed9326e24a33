#region using
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Application.Progress.Extensions
{
    /// <summary>
    /// Extends a ProgressProvider with the possibility to suggest activating an embedded view.
    /// </summary>
    public interface IProgressSuggestActivateEmbeddedView : IProgressProvider
    {
        /// <summary>
        /// Gets or sets the embedded content view.
        /// </summary>
        /// <value>
        /// The embedded content view.
        /// </value>
        IEmbeddedContentView EmbeddedContentView { get; set; }
    }
}
