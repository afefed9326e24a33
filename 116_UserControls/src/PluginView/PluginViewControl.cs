/*
 * Builds the plugin view, then passes the embedded tab view's view model to the plugin view
 * model's init command.
 */
using UserControls.SettingsView;
using UserControls.TabView;

namespace UserControls.PluginView
{
	public sealed partial class PluginViewControl : BaseView.ViewControlBase
	{
		public PluginViewControl()
		{
			InitializeComponent();
			(DataContext as PluginViewControlViewModel).RelayCommand_Init.Execute(tabViewControl.DataContext as TabViewControlViewModel);
		}
	}
}
