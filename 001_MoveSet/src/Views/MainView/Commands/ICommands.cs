namespace MoveSet.Views.MainView.Commands
{
    using Cannoli.v4_0.Commands;

    // The main dialog's commands (each wired to the view model by Wire).
    public interface IAddMoveCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IAddReadPosMoveCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IEditMoveCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IRemoveMoveCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IReverseMovesCommand : IRelayCanExecuteParamCommand<object> { }
}
