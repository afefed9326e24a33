using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Input;

namespace Honeycomb.Sdk.v1_1.Adapter.View.Embedded
{
    /// <summary>
    /// Menu-style tile item; the validate methods decide whether it applies to the selection or the
    /// hovered node.
    /// </summary>
    public interface IEmbeddedTileItem
    {
        #region Properties

        /// <summary>
        /// Gets or sets the caption.
        /// </summary>
        string Caption { get; set; }

        /// <summary>
        /// Gets or sets the tooltip.
        /// </summary>
        string Tooltip { get; set; }

        /// <summary>
        /// Gets or sets an ICommand object which will be invoked when the user clicked on the item.
        /// </summary>
        ICommand Command { get; set; }

        /// <summary>
        /// Icon shown when the item is not checked; CheckedIconPathData is shown when it is.
        /// </summary>
        string IconPathData { get; set; }

        bool IsChecked { get; set; }

        string CheckedIconPathData { get; set; }

        #endregion

        #region Methods

        /// <summary>
        /// Decides whether the item applies to the selected nodes; an empty list is passed as is.
        /// </summary>
        bool ValidateSelected(IList<INode> i_Nodes, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        /// <summary>
        /// Same check for the single node under the mouse.
        /// </summary>
        bool ValidateMouseOver(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
