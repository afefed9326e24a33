/*
 * A generic v4 command whose object-parameter members redeclare, and so hide, those inherited from
 * IRelayCommand.
 */
using System;
using Cannoli.Interfaces.Commands;

namespace Cannoli.v4_0.Commands
{
	[Obsolete("Use Cannoli.v5_0.Interfaces.Commands.IRelayCommand<T> instead", false)]
	public interface IRelayCommand<T> : IRelayCommand
	{
		bool CanExecute(object i_Parameter);

		void Execute(object i_Parameter);
	}
}
