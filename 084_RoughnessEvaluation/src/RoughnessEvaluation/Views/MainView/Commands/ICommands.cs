/*
 * Declares one marker interface for each command of the main dialog. None adds a member to
 * IRelayCanExecuteParamCommand<object>, so a command class is told apart only by which interface
 * it implements.
 */
namespace RoughnessEvaluation.Views.MainView.Commands
{
    using Cannoli.v4_0.Commands;

    // The main dialog's commands (each wired to the view model by Wire).
    public interface IApplyDefaultCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IEvaluateCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IDeleteFromReportedCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ISearchByAxesCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IFixZScaleCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IAutoFitCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ICustomizeParameterCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IChangeSelectionCommand : IRelayCanExecuteParamCommand<object> { }
    /// <summary>
    /// Its implementation can execute only while the selected node holds at least one dimension.
    /// </summary>
    public interface IUpdateSelectAllCheckBoxCommand : IRelayCanExecuteParamCommand<object> { }
}
