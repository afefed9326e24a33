using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.BaseIf;
using System.Collections.ObjectModel;

namespace UserControls.DataIf
{
    /// <summary>
    /// DataList is read-only as a reference; rows change through the collection, which raises
    /// CollectionChanged.
    /// </summary>
    internal interface IViewModelData : IViewModelBase, IViewModel
    {
        #region List member
        /// <summary>
        /// List item
        /// </summary>
        ObservableCollection<IDataModel> DataList { get; }
        /// <summary>
        /// A selected item from DataList
        /// </summary>
        IDataModel Selected { get; }
        #endregion
    }
}
