namespace ExcelFormReport.Views.CustomFieldsWindow.Commands
{
    using Cannoli.v4_0.Commands;

    // The dialog's commands (each wired to the view model by Wire).
    public interface IAcceptCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IAddValueOptionCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IDeleteValueOptionCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ISetValueOptionAsDefaultCommand : IRelayCanExecuteParamCommand<object> { }
}
