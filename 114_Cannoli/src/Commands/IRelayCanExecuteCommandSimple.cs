/*
 * An old command contract: execute, an availability check, and Wire, which turns an object into a
 * RelayCommand.
 */
using System;

namespace Cannoli.Commands
{
	[Obsolete("Use Cannoli.v5_0.Interfaces.Commands.IRelayCanExecuteCommand instead", false)]
	public interface IRelayCanExecuteCommandSimple
	{
		void ExecuteCommand();

		bool CanExecuteCommand();

		RelayCommand Wire(object i_Vm);
	}
}
