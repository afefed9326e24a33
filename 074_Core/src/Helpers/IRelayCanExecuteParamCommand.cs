/*
 * Typed-parameter command contract: execute, check executability, and wire to a view model.
 */
using Cannoli.v5_0.Interfaces.Commands;

namespace Core.Helpers
{
	public interface IRelayCanExecuteParamCommand<T>
	{
		void ExecuteCommand(T i_Param);

		bool CanExecuteCommand(T i_Param);

		IRelayCommand<T> Wire(object i_Vm);
	}
}
