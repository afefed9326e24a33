/*
 * A parameterized command contract: both execution and the availability check take a TArg, which
 * must be a reference type, and Wire yields a RelayCommand<TArg>.
 */
using System;
using Cannoli.Base;
using Cannoli.Commands;

namespace Cannoli.Interfaces
{
	[Obsolete("Use Cannoli.v5_0.Interfaces.Commands.IRelayCanExecuteCommand<T> instead", false)]
	public interface IRelayCanExecuteParamCommand<TArg> where TArg : class
	{
		void ExecuteCommand(TArg i_Param);

		bool CanExecuteCommand(TArg i_Param);

		RelayCommand<TArg> Wire(DynamicViewModelBase i_Vm);
	}
}
