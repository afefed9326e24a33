/*
 * A command contract whose Wire accepts only a DynamicViewModelBase and returns a RelayCommand.
 */
using System;
using Cannoli.Base;
using Cannoli.Commands;

namespace Cannoli.Interfaces.Commands
{
	[Obsolete("Use Cannoli.v5_0.Interfaces.Commands.IRelayCanExecuteCommand instead", false)]
	public interface IRelayCanExecuteSimpleCommand
	{
		void ExecuteCommand();

		bool CanExecuteCommand();

		RelayCommand Wire(DynamicViewModelBase i_Vm);
	}
}
