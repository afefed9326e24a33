/*
 * A v4 parameterized contract: TArg is unconstrained here, and Wire returns the v4
 * IRelayCommand<TArg> for an IViewModel.
 */
using System;
using Cannoli.Interfaces.Commands;
using Cannoli.Interfaces.ViewModels;

namespace Cannoli.v4_0.Commands
{
	[Obsolete("Use Cannoli.v5_0.Interfaces.Commands.IRelayCanExecuteParamCommand<T> instead", false)]
	public interface IRelayCanExecuteParamCommand<TArg>
	{
		void ExecuteCommand(TArg i_Param);

		bool CanExecuteCommand(TArg i_Param);

		IRelayCommand<TArg> Wire(IViewModel i_Vm);
	}
}
