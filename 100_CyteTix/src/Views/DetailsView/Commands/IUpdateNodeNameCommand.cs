/*
 * Contract for a command on a DetailsViewModel that takes the new name as a string; Wire builds
 * the generic relay command, and registration is marked Transient.
 */
using System;
using Cannoli.UnityBootstrap;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;

namespace CyteTix.Views.DetailsView.Commands
{
	[Unity(Type = UnityType.Interface, Lifetime = UnityLifetime.Transient)]
	public interface IUpdateNodeNameCommand
	{
		DetailsViewModel ViewModel { get; set; }

		void ExecuteCommand(string i_NewName);

		bool CanExecuteCommand(string i_NewName);

		IRelayCommand<string> Wire(IViewModel i_Vm);
	}
}
