/*
 * A v4 command contract whose Wire takes any IViewModel and returns the v4 IRelayCommand, not a
 * concrete RelayCommand.
 */
using System;
using Cannoli.Interfaces.ViewModels;
using Cannoli.Interfaces.Commands;

namespace Cannoli.v4_0.Commands
{
	[Obsolete("Use Cannoli.v5_0.Interfaces.Commands.IRelayCanExecuteCommand instead", false)]
	public interface IRelayCanExecuteCommand
	{
		void ExecuteCommand();

		bool CanExecuteCommand();

		IRelayCommand Wire(IViewModel i_Vm);
	}
}
