/*
 * The same three-member command contract, with Wire taking an untyped object.
 */
using System;
using Cannoli.Commands;

namespace Cannoli.Interfaces.Commands
{
	[Obsolete("Use Cannoli.v5_0.Interfaces.Commands.IRelayCanExecuteCommand instead", false)]
	public interface IRelayCanExecuteCommand
	{
		void ExecuteCommand();

		bool CanExecuteCommand();

		RelayCommand Wire(object i_Vm);
	}
}
