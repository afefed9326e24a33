/*
 * Wraps a tab view model so that its tabs act as plugins. The view's constructor runs Init, which
 * stores the tab view model, subscribes three handlers to its mediator's leave, enter and click
 * channels, and then registers that mediator. Each handler republishes the tab notification on
 * this view model's own mediator under the matching plugin channel name, with the payload cast to
 * Plugin. The plugin add, remove and lookup members all delegate to the stored tab view model, so
 * they need Init to have run first. The design-time variant builds only an empty plugin view model
 * and ignores data.
 */
using System;
using System.Windows.Controls;
using UserControls.BaseIf;
using UserControls.PluginViewIf;
using UserControls.TabView;
using UserControls.TabViewIf;

namespace UserControls.PluginView
{
	public sealed class PluginViewControlViewModel : BaseView.ViewModelControlBase
	{
		/// <summary>
		/// These are the channel names other view models can subscribe to; each mirrors one tab
		/// view channel.
		/// </summary>
		public enum VMMChannel : int
		{
			OUT_CurrentPluginItemChangedLeave,
			OUT_CurrentPluginItemChangedEnter,
			OUT_CurrentPluginItemClicked,
		}

		protected override string ViewModelMediatorId => "PluginViewControlViewModel";

		internal ViewModelRelayCommand RelayCommand_Init { get; private set; }

		/// <summary>
		/// Its ViewModelTabViewControl stays null until Init runs, so every member below except the
		/// finalizer dereferences it without a check.
		/// </summary>
		private readonly IViewModelPlugin PluginViewModel;

		/// <summary>
		/// These properties read straight through to the tab view model, so their values change
		/// whenever the tab collection or the selection changes.
		/// </summary>
		public ObservableCollectionTabs Plugins => PluginViewModel.ViewModelTabViewControl.Tabs;
		public int PluginCount => PluginViewModel.ViewModelTabViewControl.TabCount;
		/// <summary>
		/// This is null when the current tab is not a Plugin, because the cast uses 'as'.
		/// </summary>
		public Plugin CurrentItem => PluginViewModel.ViewModelTabViewControl.CurrentTab as Plugin;

		public PluginViewControlViewModel()
		{
			PluginViewModel = new ViewModelPlugin();
			ViewModel = PluginViewModel;

			// The command passes its parameter to Init unchanged; the view supplies the tab view
			// model as that parameter.
			RelayCommand_Init = new ViewModelRelayCommand(o => Init(o), null);
		}
		/// <summary>
		/// Runs on the finalizer thread; it does nothing unless Init has set the tab view model,
		/// and hands the mediator cleanup to the UI thread.
		/// </summary>
		~PluginViewControlViewModel()
		{
			var tabViewModel = PluginViewModel?.ViewModelTabViewControl;
			if (tabViewModel == null)
				return;
			// When Application.Current is null, for example during shutdown, the cleanup is
			// skipped.
			System.Windows.Application.Current?.Dispatcher.BeginInvoke(new Action(() =>
			{
				// The channel names removed here are the same three that Init added.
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

		public void UnSetPlugin(string id)
		{
			PluginViewModel.ViewModelTabViewControl.UnSetTab(id);
		}

		public void InsertPlugin(int index, Plugin plugin)
		{
			PluginViewModel.ViewModelTabViewControl.InsertTab(index, plugin);
		}
		public Plugin GetPlugin(string id)
		{
			// Looks the plugin up by id through the tab view model's command; the result is null
			// if the entry found is not a Plugin.
			return PluginViewModel.ViewModelTabViewControl.ViewModelCommand.GetExecute(id) as Plugin;
		}

		public void SetPlugin(Plugin plugin)
		{
			PluginViewModel.ViewModelTabViewControl.ViewModelCommand.Execute(plugin);
		}

		/// <summary>
		/// This base hook lets generic callers fetch plugins by id.
		/// </summary>
		protected override IViewModelData GetData(string id)
		{
			return GetPlugin(id);
		}

		protected override void SetData(object o)
		{
			// Any object that is not a Plugin arrives as null.
			SetPlugin(o as Plugin);
		}

		internal void Init(object o)
		{
			// If o is not a TabViewControlViewModel, the field becomes null and the next line
			// throws NullReferenceException.
			PluginViewModel.ViewModelTabViewControl = o as TabViewControlViewModel;
			PluginViewModel.ViewModelTabViewControl.ViewModelMediator.Content.AddChannel(TabViewControlViewModel.VMMChannel.OUT_CurrentTabItemChangedLeave.ToString(), new Action<object>(TabViewControlViewModel_CurrentTabItemChangedLeave));
			PluginViewModel.ViewModelTabViewControl.ViewModelMediator.Content.AddChannel(TabViewControlViewModel.VMMChannel.OUT_CurrentTabItemChangedEnter.ToString(), new Action<object>(TabViewControlViewModel_CurrentTabItemChangedEnter));
			PluginViewModel.ViewModelTabViewControl.ViewModelMediator.Content.AddChannel(TabViewControlViewModel.VMMChannel.OUT_CurrentTabItemClicked.ToString(), new Action<object>(TabViewControlViewModel_CurrentTabItemClicked));
			PluginViewModel.ViewModelTabViewControl.ViewModelMediator.Register();
		}

		internal void TabViewControlViewModel_CurrentTabItemClicked(object obj)
		{
			// A clicked tab that is not a Plugin is forwarded as null rather than dropped.
			ViewModelMediator.Notify(VMMChannel.OUT_CurrentPluginItemClicked.ToString(), obj as Plugin);
		}

		internal void TabViewControlViewModel_CurrentTabItemChangedLeave(object obj)
		{
			ViewModelMediator.Notify(VMMChannel.OUT_CurrentPluginItemChangedLeave.ToString(), obj as Plugin);
		}

		internal void TabViewControlViewModel_CurrentTabItemChangedEnter(object obj)
		{
			ViewModelMediator.Notify(VMMChannel.OUT_CurrentPluginItemChangedEnter.ToString(), obj as Plugin);
		}
	}
	internal sealed class PluginViewControlViewModelDesign : BaseView.ViewModelControlBase
	{
		protected override string ViewModelMediatorId => "PluginViewControlViewModelDesign";

		private readonly IViewModelPlugin PluginViewModel;

		public PluginViewControlViewModelDesign()
		{
			PluginViewModel = new ViewModelPlugin();
			ViewModel = PluginViewModel;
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
