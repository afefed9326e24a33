/*
 * Wraps a ViewModelExpander and exposes its items and current item to the view. The view's event
 * handlers run the two relay commands: one sets the current expander item, and the other sets the
 * current content entry inside that item. Items come in through SetData and are kept unique by Id.
 * GetData looks them up by Id.
 */
using UserControls.BaseIf;
using UserControls.BaseView;
using UserControls.ExpanderViewIf;

namespace UserControls.ExpanderView
{
    public sealed class ExpanderViewControlViewModel : ViewModelControlBase
    {
        private readonly IViewModelExpander ExpanderViewModel;

        internal ViewModelRelayCommand RelayCommand_CurrentExpanderItemChanged { get; private set; }
        internal ViewModelRelayCommand RelayCommand_CurrentExpanderItemContentChanged { get; private set; }

        public ObservableCollectionExpanderItems ExpanderItems      => ExpanderViewModel.ExpanderItems;
        public int ExpanderItemCount                                => ExpanderViewModel.ExpanderItems.Count;
        public ExpanderItem CurrentExpanderItem                     => ExpanderViewModel.CurrentExpanderItem;

        protected override string ViewModelMediatorId { get { return "ExpanderViewControlViewModel"; } }

        public ExpanderViewControlViewModel() : base()
        {
            ExpanderViewModel = new ViewModelExpander();
            // The same instance is assigned to the base ViewModel, so the properties here and the
            // base class share one object.
            ViewModel = ExpanderViewModel;

            // The commands pass any object through; the target methods do the type test and ignore
            // other types.
            RelayCommand_CurrentExpanderItemChanged        = new ViewModelRelayCommand((object o) => { CurrentExpanderItemChanged(o); });
            RelayCommand_CurrentExpanderItemContentChanged = new ViewModelRelayCommand((object o) => { CurrentExpanderItemContentChanged(o); });
        }

        protected override void Loaded()
        {
        }

        protected override void UnLoaded()
        {
        }

        internal void CurrentExpanderItemChanged(object o)
        {
            if (o is ExpanderItem item)
            {
                ExpanderViewModel.CurrentExpanderItem = item;
            }
        }

        internal void CurrentExpanderItemContentChanged(object o)
        {
            if (o is ExpanderItemContent itemContent)
            {
                // Before any expander item is current, a content selection is dropped rather than
                // stored.
                if (ExpanderViewModel.CurrentExpanderItem is not null)
                    ExpanderViewModel.CurrentExpanderItem.CurrentExpanderItemContent = itemContent;
            }
        }

        internal ExpanderItem GetExpanderItem(string id) => ExpanderViewModel.ExpanderItems.GetItemOfID(id);

        /// <summary>
        /// An item whose Id already exists is ignored, not replaced. PropertyChanged for
        /// ExpanderItems is raised only when an item was actually added.
        /// </summary>
        internal void SetExpanderItem(ExpanderItem item)
        {
            if (ExpanderViewModel.ExpanderItems.GetItemOfID(item.Id) is null)
            {
                ExpanderViewModel.ExpanderItems.Add(item);
                RaisePropertyChanged(nameof(ExpanderItems));
            }
        }

        protected override void SetData(object o) => SetExpanderItem(o as ExpanderItem);

        protected override IViewModelData GetData(string id) => GetExpanderItem(id);
    }
}
