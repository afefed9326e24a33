/*
 * View model that stores an item status and mirrors it into an embedded item view model. Init
 * receives that item view model; afterwards SetData stores a status and executes the item view's
 * command with it, while GetData reads the status back through the item view's GetExecute. Clicks
 * are published on the mediator channel OUT_Clicked. A design-time variant holds an empty status
 * model and rejects data.
 */
using System;
using System.Windows.Input;

using UserControls.ItemView;
using UserControls.BaseIf;
using UserControls.BaseView;

namespace UserControls.ItemStatusView
{
    public sealed class ItemStatusViewControlViewModel : ViewModelControlBase
    {
        /// <summary>
        /// Holds both the link to the item view model and the current status, and is also installed
        /// as the base ViewModel.
        /// </summary>
        private readonly ItemStatusViewIf.IViewModelStatus StatusViewModel;
        protected override string ViewModelMediatorId => "ItemStatusViewControlViewModel";
        internal ViewModelRelayCommand RelayCommand_Init { get; private set; }
        internal ViewModelRelayCommand RelayCommand_Clicked { get; private set; }
        /// <summary>
        /// Channel names are passed to the mediator as strings through ToString, so listeners
        /// subscribe to "OUT_Clicked".
        /// </summary>
        public enum VMMChannel
        {
            OUT_Clicked,
        }
        public ItemStatusViewControlViewModel()
        {
            this.StatusViewModel = new ItemStatusViewIf.ViewModelStatus();
            this.ViewModel = this.StatusViewModel;

            this.RelayCommand_Init = new ViewModelRelayCommand((o) => this.Init(o));
            this.RelayCommand_Clicked = new ViewModelRelayCommand((o) => this.Clicked(o));
        }
        protected override void Loaded()
        {
        }
        protected override void UnLoaded()
        {
        }
        /// <summary>
        /// A value that is not an ItemStatus reaches SetItemStatus as null.
        /// </summary>
        protected override void SetData(object o)
        {
            this.SetItemStatus(o as ItemStatusViewIf.ItemStatus);
        }
        /// <summary>
        /// The id is ignored; the status is always read from the item view.
        /// </summary>
        protected override IViewModelData GetData(string id)
        {
            return this.GetItemStatus();
        }
        /// <summary>
        /// A parameter that is not an ItemViewControlViewModel is stored as null.
        /// </summary>
        internal void Init(object o)
        {
            this.StatusViewModel.ViewModelItemViewControl = o as ItemViewControlViewModel;
        }
        /// <summary>
        /// Requires Init first, because the item view model is only set there; a result that is not
        /// an ItemStatus comes back as null.
        /// </summary>
        internal ItemStatusViewIf.ItemStatus GetItemStatus()
        {
            return this.StatusViewModel.ViewModelItemViewControl.ViewModelCommand.GetExecute(null) as ItemStatusViewIf.ItemStatus;
        }
        internal void SetItemStatus(ItemStatusViewIf.ItemStatus itemStatus)
        {
            // The item view's command runs with the new status before the status is stored on the
            // status model.
            this.StatusViewModel.ViewModelItemViewControl.ViewModelCommand.Execute(itemStatus);
            this.StatusViewModel.ItemStatus = itemStatus;
        }
        internal void Clicked(object o)
        {
            // A parameter that is not a MouseButtonEventArgs is published as null.
            this.ViewModelMediator.Notify(VMMChannel.OUT_Clicked.ToString(), o as MouseButtonEventArgs);
        }
    }
    /// <summary>
    /// Design-time counterpart with a fresh, unlinked status model; it has no Init, commands or
    /// click publishing.
    /// </summary>
    internal sealed class ItemStatusViewControlViewModelDesign : ViewModelControlBase
    {
        readonly ItemStatusViewIf.IViewModelStatus ItemStatusViewModel;
        protected override string ViewModelMediatorId => "ItemStatusViewControlViewModelDesign";
        public ItemStatusViewControlViewModelDesign()
        {
            this.ItemStatusViewModel = new ItemStatusViewIf.ViewModelStatus();
            this.ViewModel = this.ItemStatusViewModel;
        }
        protected override void Loaded()
        {
        }
        protected override void UnLoaded()
        {
        }

        protected override void SetData(object obj)
        {
            // Design data cannot be set; any SetData call throws NotSupportedException.
            throw new NotSupportedException();
        }
    }
}
