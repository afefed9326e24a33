/*
 * Design-time view model. It uses the parameterless base constructor, so PropErrors,
 * SettingsService and the commands stay null, and only fills the calibrate access list with
 * literal strings.
 */
using System.Collections.ObjectModel;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerOptionsView.Design
{
	public class DesignFolderExplorerOptionsViewModel : FolderExplorerOptionsViewModel
	{
		public DesignFolderExplorerOptionsViewModel() // this is required for XAML Design View
		{
			CalibrateAccessTypes = new ObservableCollection<string>
			{
				"Administrator Only", "User"
			};
		}
	}
}
