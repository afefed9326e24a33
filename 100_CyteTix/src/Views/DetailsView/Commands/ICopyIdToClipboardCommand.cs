/*
 * Contract for a command on a DetailsViewModel that takes a string argument; Wire builds the
 * generic relay command for a view model, and registration is marked Transient.
 */
using System;
using Cannoli.UnityBootstrap;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;

namespace CyteTix.Views.DetailsView.Commands
{
	[Unity(Type = UnityType.Interface, Lifetime = UnityLifetime.Transient)]
	public interface ICopyIdToClipboardCommand
	{
		DetailsViewModel ViewModel { get; set; }

		void ExecuteCommand(string i_Obj);

		bool CanExecuteCommand(string i_Obj);

		IRelayCommand<string> Wire(IViewModel i_Vm);
	}
}
