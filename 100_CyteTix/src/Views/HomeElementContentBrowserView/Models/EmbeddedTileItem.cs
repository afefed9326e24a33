/*
 * Simple settable implementation of IEmbeddedTileItem. It holds a caption, a tooltip, icon path
 * data, a command, and a checked state with its own icon. Both validation methods throw
 * NotSupportedException whenever they are called, so this type cannot answer selection or hover
 * validation.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Input;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;


namespace CyteTix.Views.HomeElementContentBrowserView.Models
{
    public class EmbeddedTileItem : IEmbeddedTileItem
    {
        #region Implementation of IEmbeddedTileItem

        public string Caption { get; set; }
        public string Tooltip { get; set; }
        public string IconPathData { get; set; }
        public ICommand Command { get; set; }
        public bool IsChecked { get; set; }
        public string CheckedIconPathData { get; set; }

        public bool ValidateSelected(IList<INode> i_Nodes, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            throw new NotSupportedException();
        }

        public bool ValidateMouseOver(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            throw new NotSupportedException();
        }

        #endregion
    }
}
