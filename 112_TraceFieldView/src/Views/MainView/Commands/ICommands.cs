using Cannoli.v4_0.Commands;

namespace TraceFieldView.Views.MainView.Commands
{
    // The main view's commands, each wired to MainViewModel by its constructor (Cannoli v4 command contracts).

    public interface IAcceptCommand : IRelayCanExecuteParamCommand<object>
    {
    }

    public interface IAddValueOptionCommand : IRelayCanExecuteParamCommand<object>
    {
    }

    public interface IDeleteValueOptionCommand : IRelayCanExecuteParamCommand<object>
    {
    }

    public interface ISetValueOptionAsDefaultCommand : IRelayCanExecuteParamCommand<object>
    {
    }

    public interface IValueSettingsWindowCommand : IRelayCanExecuteParamCommand<object>
    {
    }

    public interface IPreviewExecutionCommand : IRelayCanExecuteCommand
    {
    }
}
