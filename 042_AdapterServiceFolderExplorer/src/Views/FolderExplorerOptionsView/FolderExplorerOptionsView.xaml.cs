using System;
using Cannoli.v5_0.Base.Views;
using Honeycomb.Sdk.v1_0.Adapter.View;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerOptionsView
{
    /// <summary>
    /// The folder explorer's page on the start page's settings: folder locations, the execution
    /// cache folder and who may calibrate.
    /// </summary>
    public partial class FolderExplorerOptionsView : ViewBase, IOptionsView
    {
        public FolderExplorerOptionsView()
        {
            InitializeComponent();
        }

        public override Type GetIViewModelType()
        {
            return typeof(FolderExplorerOptionsViewModel);
        }
    }
}
