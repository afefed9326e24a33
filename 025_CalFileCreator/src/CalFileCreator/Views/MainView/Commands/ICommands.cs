using Cannoli.v5_0.Interfaces.Commands;

namespace CalFileCreator.Views.MainView.Commands
{
    /// <summary>The OK button's command of the main view (a command wired to its view model).</summary>
    public interface IOKCommand : IRelayCanExecuteCommand
    {
    }

    /// <summary>The Cancel button's command of the main view.</summary>
    public interface ICancelCommand : IRelayCanExecuteCommand
    {
    }
}
