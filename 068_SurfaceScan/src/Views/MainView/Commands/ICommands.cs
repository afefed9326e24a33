/*
 * Declares one marker interface per dialog action, each a relay command that takes an object
 * parameter and has a can-execute check, so every action has a type of its own.
 */
namespace SurfaceScan.Views.MainView.Commands
{
    using Cannoli.v4_0.Commands;

    // The dialog's commands (each wired to the view model by Wire).
    public interface ITestCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IOkCreateCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IMoveToCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ICancelCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ILockTargetCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IReadMachinePositionCommand : IRelayCanExecuteParamCommand<object> { }
}
