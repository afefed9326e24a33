using System;
using Cannoli.v5_0.Base.Views;
using Honeycomb.Sdk.v1_0.Adapter.View;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerDetailsView
{
    /// <summary>
    /// The details panel of a measurement routine: its preview (PreviewHostElement) and its documents.
    /// </summary>
    public partial class FolderExplorerDetailsView : ViewBase, IView
    {
        public FolderExplorerDetailsView()
        {
            InitializeComponent();
        }

        public override Type GetIViewModelType()
        {
            return typeof(FolderExplorerDetailsViewModel);
        }
    }
}
