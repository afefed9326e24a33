using Cannoli.v5_0.Interfaces.ViewModels;

namespace Cannoli.v5_0.Interfaces.Commands
{
    /// <summary>
    /// A parameterless command handler that builds its relay command for a view model.
    /// </summary>
    public interface IRelayCanExecuteCommand
    {
        void ExecuteCommand();

        bool CanExecuteCommand();

        IRelayCommand Wire(IViewModel i_Vm);
    }
}
