using System.Windows.Input;
using Cannoli.v5_0.Interfaces.ViewModels;

namespace Cannoli.v5_0.Interfaces.Commands
{
    public interface IRelayCommand : ICommand
    {
        void RaiseCanExecuteChanged();
    }

    public interface IRelayCommand<T> : IRelayCommand
    {
    }

    /// <summary>
    /// A command handler that builds its relay command for a view model.
    /// </summary>
    public interface IRelayCanExecuteParamCommand<T>
    {
        void ExecuteCommand(T i_Param);

        bool CanExecuteCommand(T i_Param);

        IRelayCommand<T> Wire(IViewModel i_Vm);
    }
}
