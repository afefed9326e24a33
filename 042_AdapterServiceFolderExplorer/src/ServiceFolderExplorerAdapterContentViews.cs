/*
 * Supplies the folder explorer's view set under the identity "FolderViews"; its only view is a
 * FolderExplorerOptionsView, created when this object is built.
 */
using System.Collections.Generic;
using Honeycomb.Sdk.v1_0.Adapter.View;
using IAdapter = Honeycomb.Sdk.v1_0.IAdapter;
using Adapter.Service.FolderExplorer.Views.FolderExplorerOptionsView;
namespace Adapter.Service.FolderExplorer
{
    public class ServiceFolderExplorerAdapterContentViews : IAdapterView
    {
        #region IAdapterView Members
        public string Identity => "FolderViews";
        /// <summary>
        /// Filled once by the constructor; there is no setter.
        /// </summary>
        public IList<IView> Views { get; }
        #endregion

        public ServiceFolderExplorerAdapterContentViews()
        {
            Views = new List<IView>
            {
                new FolderExplorerOptionsView(),
            };
        }
    }
}
