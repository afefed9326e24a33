using Cannoli.v4_0.Commands;

namespace TraceFieldView.Views.TraceValuleSettingsWindow.Commands
{
    /// <summary>
    /// The value settings window's OK command, wired to TraceValuleSettingsViewModel.
    /// </summary>
    public interface IAcceptCommand : IRelayCanExecuteParamCommand<object>
    {
    }
}
