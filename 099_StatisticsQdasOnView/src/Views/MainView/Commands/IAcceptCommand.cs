using Cannoli.v4_0.Commands;

namespace StatisticsQdasOnView.Views.MainView.Commands
{
    /// <summary>
    /// The dialog's OK command, wired to its view model by MainViewModel.
    /// </summary>
    public interface IAcceptCommand : IRelayCanExecuteParamCommand<object>
    {
    }
}
