using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using System;
using System.Threading;

namespace Honeycomb.Sdk.v1_1.Adapter.View.Embedded
{
    /// <summary>
    /// Tile item that runs an action on click; call CanExecute before Execute.
    /// </summary>
    public interface IEmbeddedTileImmediateAction : IEmbeddedTileItem
    {
        #region Methods

        /// <summary>
        /// Determines if this item can execute when clicked on. Can also be used to validate the context of models in the Explorer.
        /// </summary>
        /// <param name="i_Node">The node.</param>
        /// <param name="i_CancellationToken">The cancellation token.</param>
        /// <param name="i_Progress">The progress.</param>
        /// <returns><see cref="bool"/></returns>
        bool CanExecute(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        /// <summary>
        /// Immediately executes an action when the item is clicked on.
        /// </summary>
        /// <param name="i_Node">The node.</param>
        /// <param name="i_CancellationToken">The cancellation token.</param>
        /// <param name="i_Progress">The progress.</param>
        void Execute(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
