/*
 * Owns the tab collection and turns view events into mediator notifications. SetTab adds a tab
 * only when its id is not already present, while InsertTab adds one without that check. Both
 * subscribe the tab header's item view click channel, which UnSetTab removes before taking the tab
 * out. Selection-change args from the view become leave and enter notifications, and header clicks
 * become a click notification carrying the current tab.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using UserControls.BaseIf;
using UserControls.ItemView;
using UserControls.TabViewIf;

namespace UserControls.TabView
{
	public sealed class TabViewControlViewModel : BaseView.ViewModelControlBase
	{
		/// <summary>
		/// Plugin and settings view models subscribe to these channel names through Init.
		/// </summary>
		public enum VMMChannel : int
		{
			OUT_CurrentTabItemChangedLeave,
			OUT_CurrentTabItemChangedEnter,
			OUT_CurrentTabItemClicked,
		}

		protected override string ViewModelMediatorId => "TabViewControlViewModel";

		internal ViewModelRelayCommand RelayCommand_CurrentTabItemChanged { get; private set; }
		internal ViewModelRelayCommand RelayCommand_CurrentTabItemClicked { get; private set; }

		private readonly IViewModelTab TabViewModel;

		public ObservableCollectionTabs Tabs => TabViewModel.Tabs;
		public int TabCount => TabViewModel.Tabs.Count;
		public Tab CurrentTab => TabViewModel.CurrentTab;

		public TabViewControlViewModel()
		{
			TabViewModel = new ViewModelTab();
			ViewModel = TabViewModel;

			RelayCommand_CurrentTabItemChanged = new ViewModelRelayCommand(o => CurrentTabItemChanged(o), null);
			RelayCommand_CurrentTabItemClicked = new ViewModelRelayCommand(o => CurrentTabItemClicked(), null);
		}

		protected override void Loaded()
		{
		}

		protected override void UnLoaded()
		{
		}

		public Tab GetTab(string id)
		{
			// Returns null when no tab has the id; SetTab and UnSetTab both rely on that.
			return TabViewModel.Tabs.GetItemOfID(id);
		}

		public void SetTab(Tab tab)
		{
			if (tab == null) return;
			// A duplicate id is ignored; for example, setting a second tab with id "A" while an
			// "A" already exists changes nothing.
			if (GetTab(tab.Id) == null)
			{
				TabViewModel.Tabs.Add(tab);
				RaisePropertyChanged("Tabs");
				RegisterTab(tab);
			}
		}
		internal void ItemViewControlViewModel_VMMChannel_OUT_Clicked(object obj)
		{
			CurrentTabItemClicked();
		}

		protected override IViewModelData GetData(string id)
		{
			return GetTab(id);
		}

		public void UnSetTab(string id)
		{
			Tab tab = GetTab(id);
			if (tab != null)
			{
				// The header's channel is removed before the tab leaves the collection, so a
				// removed header no longer raises clicks.
				DeRegisterTab(tab);
				TabViewModel.Tabs.Remove(tab);
				RaisePropertyChanged("Tabs");
			}
		}
		public void InsertTab(int index, Tab tab)
		{
			// Unlike SetTab, this does not check for an existing id.
			if (tab != null)
			{
				TabViewModel.Tabs.Insert(index, tab);
				RaisePropertyChanged("Tabs");
				RegisterTab(tab);
			}
		}

		protected override void SetData(object o)
		{
			SetTab(o as Tab);
		}

		internal void RegisterTab(Tab tab)
		{
			// Headers whose DataContext is not an item view model are not click-tracked.
			ItemViewControlViewModel itemViewControlViewModel = tab.HeaderView.DataContext as ItemViewControlViewModel;
			if (itemViewControlViewModel is not null)
			{
				itemViewControlViewModel.ViewModelMediator.Content.AddChannel(ItemViewControlViewModel.VMMChannel.OUT_Clicked.ToString(), new Action<object>(ItemViewControlViewModel_VMMChannel_OUT_Clicked));
				itemViewControlViewModel.ViewModelMediator.Register();
			}
		}
		internal void DeRegisterTab(Tab tab)
		{
			ItemViewControlViewModel itemViewControlViewModel = tab.HeaderView.DataContext as ItemViewControlViewModel;
			if (itemViewControlViewModel is not null)
			{
				itemViewControlViewModel.ViewModelMediator.Content.RemoveChannel(ItemViewControlViewModel.VMMChannel.OUT_Clicked.ToString());
				itemViewControlViewModel.ViewModelMediator.UnRegister();
			}
		}

		internal void CurrentTabItemChanged(object o)
		{
			if (o is SelectionChangedEventArgs args)
			{
				// Only the first removed and first added item are examined, and leave is published
				// before enter. Each must still be in the collection; a tab just removed by
				// UnSetTab therefore produces no leave notification, only the enter for the newly
				// selected tab.
				if (args.RemovedItems.Count > 0 && args.RemovedItems[0] is Tab && TabViewModel.Tabs.GetItemOfID((args.RemovedItems[0] as Tab).Id) is not null)
					ViewModelMediator.Notify(VMMChannel.OUT_CurrentTabItemChangedLeave.ToString(), args.RemovedItems[0] as Tab);
				if (args.AddedItems.Count > 0 && args.AddedItems[0] is Tab && TabViewModel.Tabs.GetItemOfID((args.AddedItems[0] as Tab).Id) is not null)
					ViewModelMediator.Notify(VMMChannel.OUT_CurrentTabItemChangedEnter.ToString(), args.AddedItems[0] as Tab);
			}
		}

		internal void CurrentTabItemClicked()
		{
			// The payload is the current tab rather than the clicked header's tab.
			ViewModelMediator.Notify(VMMChannel.OUT_CurrentTabItemClicked.ToString(), TabViewModel.CurrentTab);
		}
	}

	internal sealed class TabViewControlViewModelDesign : BaseView.ViewModelControlBase
	{
		protected override string ViewModelMediatorId => "TabViewControlViewModelDesign";

		private readonly IViewModelTab TabViewModel;

		public TabViewControlViewModelDesign()
		{
			TabViewModel = new ViewModelTab();
			ViewModel = TabViewModel;
		}

		protected override void Loaded()
		{
		}

		protected override void UnLoaded()
		{
		}

		protected override void SetData(object obj)
		{
		}
	}
}
