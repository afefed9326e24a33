/*
 * Defines a recent-view command: its view model, execute and can-execute checks on the parameter,
 * and Wire, which builds a RelayCommand<object>.
 */
namespace Adapter.Service.Recent.Views.RecentView.Commands
{
	using Cannoli.UnityBootstrap;
	using Cannoli.v5_0.Base.ViewModels.Dynamic;
	using Cannoli.v5_0.Commands;

	[Unity(Type = UnityType.Interface)]
	public interface IExecuteRecentCommand {
		RecentViewModel ViewModel { get; set; }

		void ExecuteCommand(object i_Obj);

		bool CanExecuteCommand(object i_Obj);

		RelayCommand<object> Wire(DynamicViewModelBase i_Vm);
	}
}
