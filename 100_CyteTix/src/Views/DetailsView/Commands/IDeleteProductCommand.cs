/*
 * Contract for a parameterless command on a DetailsViewModel; Wire builds its relay command for a
 * view model, and registration is marked Transient.
 */
using System;
using Cannoli.UnityBootstrap;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;

namespace CyteTix.Views.DetailsView.Commands
{
	[Unity(Type = UnityType.Interface, Lifetime = UnityLifetime.Transient)]
	public interface IDeleteProductCommand
	{
		DetailsViewModel ViewModel { get; set; }

		void ExecuteCommand();

		bool CanExecuteCommand();

		IRelayCommand Wire(IViewModel i_Vm);
	}
}
