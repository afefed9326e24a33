/*
 * Unity-registered contract for a command that picks a folder for the options view model. It has
 * execute and can-execute handlers and Wire, which returns a RelayCommand.
 */
using Cannoli.UnityBootstrap;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Commands;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerOptionsView.Commands
{
	[Unity(default(UnityBehavior), default(UnityType), default(UnityLifetime), Type = UnityType.Interface)]
	public interface ISelectFolderCommand
	{
		FolderExplorerOptionsViewModel ViewModel { get; set; }
		void ExecuteCommand(object i_Obj);
		bool CanExecuteCommand(object i_Obj);
		RelayCommand<object> Wire(DynamicViewModelBase i_Vm);
	}
}
