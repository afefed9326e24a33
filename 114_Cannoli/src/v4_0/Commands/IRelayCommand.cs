/*
 * The v4 command shape: execution and an availability check with an object parameter, plus a
 * CanExecuteChanged event and a method to raise it.
 */
using System;
using Cannoli.Interfaces.Commands;

namespace Cannoli.v4_0.Commands
{
	[Obsolete("Use Cannoli.v5_0.Interfaces.Commands.IRelayCommand instead", false)]
	public interface IRelayCommand
	{
		event EventHandler CanExecuteChanged;

		bool CanExecute(object i_Parameter);

		void Execute(object i_Parameter);

		void RaiseCanExecuteChanged();
	}
}
