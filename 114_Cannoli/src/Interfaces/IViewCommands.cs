/*
 * Three obsolete command contracts of the same shape: an execute action, a can-execute check, and
 * a Wire method that takes a view model and returns a RelayCommand. They differ only in the view
 * model type Wire accepts.
 */
namespace Cannoli.Interfaces
{
    [System.Obsolete("Use Cannoli.Interfaces.Commands.IRelayCanExecuteCommand located in Cannoli.Interfaces pacakge")]
    public interface IRelayCanExecuteCommandSimple
    {
        void ExecuteCommand();
        bool CanExecuteCommand();

        Cannoli.Commands.RelayCommand Wire(object i_Vm);
    }

    [System.Obsolete("Use Cannoli.Interfaces.Commands.IRelayCanExecuteCommand located in Cannoli.Interfaces pacakge")]
    public interface IRelayCanExecuteCommand<T>
    {
        void ExecuteCommand();
        bool CanExecuteCommand();

        /// <summary>
        /// Typed variant: T fixes at compile time the view model type that Wire accepts.
        /// </summary>
        Cannoli.Commands.RelayCommand Wire(T i_Vm);
    }

    [System.Obsolete("Use Cannoli.Interfaces.Commands.IRelayCanExecuteCommand located in Cannoli.Interfaces pacakge")] 
    public interface IRelayCanExecuteSimpleCommand
    {
        void ExecuteCommand();
        bool CanExecuteCommand();

        Cannoli.Commands.RelayCommand Wire(Cannoli.Base.DynamicViewModelBase i_Vm);
    }
}
