using System;
using Cannoli.v5_0.Base.Views;
using Honeycomb.Sdk.v1_0.Adapter.View;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerFilesView
{
    /// <summary>
    /// The measure-area panel: the files that go with the routine about to be executed.
    /// </summary>
    public partial class FolderExplorerFilesView : ViewBase, IView
    {
        public FolderExplorerFilesView()
        {
            InitializeComponent();
        }

        public override Type GetIViewModelType()
        {
            return typeof(FolderExplorerFilesViewModel);
        }
    }
}
