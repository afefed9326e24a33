using Cannoli.v5_0.Interfaces.Commands;

namespace OptimizeWizard.Views.MainView.Commands
{
    /// <summary>The main view's sample command (SampleMainViewCommand), wired to a view model by Wire.</summary>
    public interface ISampleMainViewCommand : IRelayCanExecuteCommand
    {
    }
}
