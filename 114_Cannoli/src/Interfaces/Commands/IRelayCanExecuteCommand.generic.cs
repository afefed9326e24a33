/*
 * The generic command contract, where Wire takes a T and returns a RelayCommand.
 */
using System;
using Cannoli.Base;
using Cannoli.Commands;

namespace Cannoli.Interfaces.Commands
{
	[Obsolete("Use Cannoli.v5_0.Interfaces.Commands.IRelayCanExecuteCommand<T> instead", false)]
	public interface IRelayCanExecuteCommand<T>
	{
		void ExecuteCommand();

		bool CanExecuteCommand();

		RelayCommand Wire(T i_Vm);
	}
}
