namespace ExcelViewer.Views.MainView.Commands
{
    using Cannoli.v4_0.Commands;

    // The viewer's commands (each wired to the view model by Wire).
    public interface IBrowseFileCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ICloseExcelFileCommand : IRelayCanExecuteParamCommand<object> { }
}
