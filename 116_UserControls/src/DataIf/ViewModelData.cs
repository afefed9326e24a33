using Cannoli.v5_0.Interfaces.ViewModels;
using Cannoli.v5_0.Interfaces;
using System.Runtime.CompilerServices;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using UserControls.BaseIf;

// ReSharper disable once CheckNamespace
namespace UserControls.DataIf
    {
    /// <summary>
    /// Basic ViewModel class for iconify icon content
    /// </summary>
    internal abstract class ViewModelData : ViewModelBase, IViewModelData
        {
        protected ViewModelData() 
            : base()
            {
            // Assigning through the property rather than the field attaches the CollectionChanged
            // handler from the start.
            DataList = new ObservableCollection<IDataModel>();
            }

        private ObservableCollection<IDataModel> DataList_;
        /// <summary>
        /// Observable List of all relevant IDataModel
        /// </summary>
        public ObservableCollection<IDataModel> DataList
            {
            get
                {
                return this.DataList_;
                }

            // Each assignment adds a handler to the new collection. A null value throws at the
            // subscription line, after the field has already been set.
            set
                {
                this.DataList_ = value;
                this.DataList_.CollectionChanged += this.DataList_CollectionChanged;

                this.NotifyChangedThis();
                }
            }

        protected void DataList_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
            {
            }

        private IDataModel Selected_;
        /// <summary>
        /// The selected member of the observable list of all relevant IDataModel
        /// </summary>
        public IDataModel Selected
            {
            get
                {
                return this.Selected_;
                }

            set
                {
                this.Selected_ = value;
                this.NotifyChangedThis();
                }
            }
        }
    }
