/*
 * Builds the settings view and hands the embedded tab view's data context, expected to be a tab
 * view model, to the init command.
 */
using System.Windows.Controls;
using UserControls.TabView;

namespace UserControls.SettingsView
{
	public sealed partial class SettingsViewControl : BaseView.ViewControlBase
	{
		private SettingsViewControlViewModel ViewModel => DataContext as SettingsViewControlViewModel;

		public SettingsViewControl()
		{
			InitializeComponent();
			ViewModel.RelayCommand_Init.Execute(tabViewControl.DataContext);
		}
	}
}
