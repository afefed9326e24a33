/*
 * Contract for a command on a DetailsViewModel that takes a TreeNode argument; Wire builds the
 * generic relay command for a view model, and registration is marked Transient.
 */
using System;
using Cannoli.UnityBootstrap;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using CyteTix.Models;

namespace CyteTix.Views.DetailsView.Commands
{
	[Unity(Type = UnityType.Interface, Lifetime = UnityLifetime.Transient)]
	public interface ISetThumbnailCommand
	{
		DetailsViewModel ViewModel { get; set; }

		void ExecuteCommand(TreeNode i_Obj);

		bool CanExecuteCommand(TreeNode i_Obj);

		IRelayCommand<TreeNode> Wire(IViewModel i_Vm);
	}
}
