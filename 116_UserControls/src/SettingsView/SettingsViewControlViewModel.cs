/*
 * Wraps a tab view model whose tabs are Settings, each embedding an expander view whose items hold
 * section entries. Init forwards tab leave, enter and click notifications as setting
 * notifications. Each entry added through SetSettingSectionEntry gets its item view's key-up and
 * lost-focus channels subscribed. A key-up selects the matching expander item and content and sets
 * IsKeyUp_. The next lost focus on that entry, or leaving the tab, publishes one input-changed
 * notification and clears the flag. Sections and entries are found through their tab id and then
 * their expander id.
 */
using System;
using System.Windows.Controls;
using UserControls.BaseIf;
using UserControls.ExpanderView;
using UserControls.ExpanderViewIf;
using UserControls.ItemView;
using UserControls.ItemViewIf;
using UserControls.PluginView;
using UserControls.PluginViewIf;
using UserControls.SettingViewIf;
using UserControls.TabView;

namespace UserControls.SettingsView
{
	public sealed class SettingsViewControlViewModel : BaseView.ViewModelControlBase
	{
		/// <summary>
		/// OUT_CurrentSettingSectionEntryInputChanged carries the SettingSectionEntry whose input
		/// was edited after at least one key-up.
		/// </summary>
		public enum VMMChannel : int
		{
			OUT_CurrentSettingChangedLeave,
			OUT_CurrentSettingChangedEnter,
			OUT_CurrentSettingClicked,
			OUT_CurrentSettingSectionEntryInputChanged,
		}

		protected override string ViewModelMediatorId => "SettingsViewControlViewModel";

		internal ViewModelRelayCommand RelayCommand_Init { get; private set; }

		private readonly ViewModelSetting SettingViewModel_;
		/// <summary>
		/// This single flag is shared by all entries rather than kept per entry; it is set by any
		/// key-up and cleared only when an input change is published.
		/// </summary>
		internal bool IsKeyUp_;

		public SettingsViewControlViewModel()
		{
			SettingViewModel_ = new ViewModelSetting();
			ViewModel = SettingViewModel_;

			RelayCommand_Init = new ViewModelRelayCommand(o => Init(o), null);
		}
		/// <summary>
		/// The argument is the raw DataContext of the tab view; anything other than a
		/// TabViewControlViewModel makes the next line throw NullReferenceException.
		/// </summary>
		internal void Init(object o)
		{
			SettingViewModel_.ViewModelTabViewControl = o as TabViewControlViewModel;
			SettingViewModel_.ViewModelTabViewControl.ViewModelMediator.Content.AddChannel(TabViewControlViewModel.VMMChannel.OUT_CurrentTabItemChangedLeave.ToString(), new Action<object>(TabViewControlViewModel_CurrentTabItemChangedLeave));
			SettingViewModel_.ViewModelTabViewControl.ViewModelMediator.Content.AddChannel(TabViewControlViewModel.VMMChannel.OUT_CurrentTabItemChangedEnter.ToString(), new Action<object>(TabViewControlViewModel_CurrentTabItemChangedEnter));
			SettingViewModel_.ViewModelTabViewControl.ViewModelMediator.Content.AddChannel(TabViewControlViewModel.VMMChannel.OUT_CurrentTabItemClicked.ToString(), new Action<object>(TabViewControlViewModel_CurrentTabItemClicked));
			SettingViewModel_.ViewModelTabViewControl.ViewModelMediator.Register();
		}
		/// <summary>
		/// Runs on the finalizer thread; it does nothing unless Init has set the tab view model,
		/// and hands the mediator cleanup to the UI thread.
		/// </summary>
		~SettingsViewControlViewModel()
		{
			var tabViewModel = SettingViewModel_?.ViewModelTabViewControl;
			if (tabViewModel == null)
				return;
			System.Windows.Application.Current?.Dispatcher.BeginInvoke(new Action(() =>
			{
				tabViewModel.ViewModelMediator.UnRegister();
				tabViewModel.ViewModelMediator.Content.RemoveChannel(TabViewControlViewModel.VMMChannel.OUT_CurrentTabItemClicked.ToString());
				tabViewModel.ViewModelMediator.Content.RemoveChannel(TabViewControlViewModel.VMMChannel.OUT_CurrentTabItemChangedLeave.ToString());
				tabViewModel.ViewModelMediator.Content.RemoveChannel(TabViewControlViewModel.VMMChannel.OUT_CurrentTabItemChangedEnter.ToString());
			}));
		}

		protected override void Loaded()
		{
		}

		protected override void UnLoaded()
		{
		}

		/// <summary>
		/// Adds the setting as a tab through the tab view model's command.
		/// </summary>
		public void SetSetting(Setting setting)
		{
			SettingViewModel_.ViewModelTabViewControl.ViewModelCommand.Execute(setting);
		}

		/// <summary>
		/// Finds the tab by ParentId and treats its embedded view's DataContext as an expander view
		/// model, then adds the section's Expander through that model's command; a missing tab or a
		/// non-expander view throws NullReferenceException.
		/// </summary>
		public void SetSettingSection(SettingSection settingSection)
		{
			((SettingViewModel_.ViewModelTabViewControl.GetTab(settingSection.ParentId).EmbeddedView as UserControl).DataContext as ExpanderViewControlViewModel).ViewModelCommand.Execute(settingSection.Expander);
		}

		public void SetSettingSectionEntry(SettingSectionEntry settingSectionEntry)
		{
			// The entry is looked up by RootId for the tab and then by ExpanderId; when no
			// expander item matches, the entry is dropped and nothing is subscribed.
			ExpanderItem expanderItem = ((SettingViewModel_.ViewModelTabViewControl.GetTab(settingSectionEntry.RootId).EmbeddedView as UserControl).DataContext as ExpanderViewControlViewModel).ViewModelCommand.GetExecute(settingSectionEntry.ExpanderId) as ExpanderItem;
			if (expanderItem != null)
			{
				expanderItem.Contents.Add(settingSectionEntry);
				// Only entries whose embedded view is backed by an item view model take part in
				// the key-up and lost-focus tracking.
				if (settingSectionEntry.EmbeddedView.DataContext is ItemViewControlViewModel itemViewControlViewModel)
				{
					itemViewControlViewModel.ViewModelMediator.Content.AddChannel(ItemViewControlViewModel.VMMChannel.OUT_KeyUp.ToString(), new Action<object>(ItemViewControlViewModel_SettingSectionEntry_VMMChannel_OUT_KeyUp));
					itemViewControlViewModel.ViewModelMediator.Content.AddChannel(ItemViewControlViewModel.VMMChannel.OUT_LostFocus.ToString(), new Action<object>(ItemViewControlViewModel_SettingSectionEntry_VMMChannel_OUT_LostFocus));
					itemViewControlViewModel.ViewModelMediator.Register();
				}
			}
		}


		/// <summary>
		/// Scans the current setting's expander items in order for the entry whose Item is the same
		/// reference as obj, and stops at the first match. For example, if the entry sits in the
		/// second expander item while the first is current, the expander first switches to the
		/// second item and then selects the entry's content.
		/// </summary>
		internal void SetCurrentExpanderItem(object obj)
		{
			if (obj is Item item)
			{
				if (SettingViewModel_.ViewModelTabViewControl.CurrentTab is Setting setting)
				{
					if ((setting.EmbeddedView as UserControl).DataContext is ExpanderViewControlViewModel expander)
					{
						foreach (ExpanderItem expanderItem in expander.ExpanderItems)
						{
							foreach (ExpanderItemContent expanderItemContent in expanderItem.Contents)
							{
								if (expanderItemContent is SettingSectionEntry settingSectionEntry && settingSectionEntry.Item == item)
								{
									// The item-changed command runs only when the item actually
									// differs, but the content command always runs.
									if (expander.CurrentExpanderItem != expanderItem)
										expander.RelayCommand_CurrentExpanderItemChanged.Execute(expanderItem);
									expander.RelayCommand_CurrentExpanderItemContentChanged.Execute(expanderItemContent);
									return;
								}
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// Selection happens before the flag is set, so the later lost-focus check finds the entry
		/// in the now-current expander item.
		/// </summary>
		internal void ItemViewControlViewModel_SettingSectionEntry_VMMChannel_OUT_KeyUp(object obj)
		{
			SetCurrentExpanderItem(obj);
			IsKeyUp_ = true;
		}

		/// <summary>
		/// Publishes an input change only when the focused item's id is found in the current
		/// expander item's contents and a key-up is pending; otherwise IsKeyUp_ stays as it was.
		/// </summary>
		internal void ItemViewControlViewModel_SettingSectionEntry_VMMChannel_OUT_LostFocus(object obj)
		{
			if (obj is Item item)
			{
				if (SettingViewModel_.ViewModelTabViewControl.CurrentTab is Setting setting)
				{
					if ((setting.EmbeddedView as UserControl).DataContext is ExpanderViewControlViewModel expander && expander.CurrentExpanderItem != null)
					{
						if (expander.CurrentExpanderItem.Contents.GetItemOfID(item.Id) is SettingSectionEntry settingSectionEntry && IsKeyUp_)
						{
							IsKeyUp_ = false;
							ViewModelMediator.Notify(VMMChannel.OUT_CurrentSettingSectionEntryInputChanged.ToString(), settingSectionEntry);
						}
					}
				}
			}
		}

		/// <summary>
		/// Any object that is not a Setting arrives as null.
		/// </summary>
		protected override void SetData(object o)
		{
			SetSetting(o as Setting);
		}

		internal void TabViewControlViewModel_CurrentTabItemClicked(object obj)
		{
			ViewModelMediator.Notify(VMMChannel.OUT_CurrentSettingClicked.ToString(), obj as Setting);
		}

		internal void TabViewControlViewModel_CurrentTabItemChangedEnter(object obj)
		{
			ViewModelMediator.Notify(VMMChannel.OUT_CurrentSettingChangedEnter.ToString(), obj as Setting);
		}

		/// <summary>
		/// Receives the tab being left. A pending edit on that tab's selected content is published
		/// before the leave notification, so listeners see the input change first. The content
		/// checked is CurrentExpanderItemContent, not the item that raised the key-up.
		/// </summary>
		internal void TabViewControlViewModel_CurrentTabItemChangedLeave(object obj)
		{
			if (obj is Setting setting)
			{
				if ((setting.EmbeddedView as UserControl).DataContext is ExpanderViewControlViewModel expander && expander.CurrentExpanderItem != null && expander.CurrentExpanderItem.CurrentExpanderItemContent != null)
				{
					if (expander.CurrentExpanderItem.CurrentExpanderItemContent is SettingSectionEntry settingSectionEntry && IsKeyUp_)
					{
						IsKeyUp_ = false;
						ViewModelMediator.Notify(VMMChannel.OUT_CurrentSettingSectionEntryInputChanged.ToString(), settingSectionEntry);
					}
				}
				ViewModelMediator.Notify(VMMChannel.OUT_CurrentSettingChangedLeave.ToString(), setting);
			}
		}
	}
}
