/*
 * Unity-registered contract for a command that picks an execution folder for the options view
 * model. Wire returns a RelayCommand for a given view model.
 */
using Cannoli.UnityBootstrap;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Commands;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerOptionsView.Commands
{
	[Unity(default(UnityBehavior), default(UnityType), default(UnityLifetime), Type = UnityType.Interface)]
	public interface ISelectExecutionFolderCommand
	{
		FolderExplorerOptionsViewModel ViewModel { get; set; }
		void ExecuteCommand(object i_Obj);
		bool CanExecuteCommand(object i_Obj);
		RelayCommand<object> Wire(DynamicViewModelBase i_Vm);
	}
}
