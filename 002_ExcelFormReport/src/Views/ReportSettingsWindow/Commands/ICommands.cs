namespace ExcelFormReport.Views.ReportSettingsWindow.Commands
{
    using Cannoli.v4_0.Commands;

    // The dialog's commands (each wired to the view model by Wire).
    public interface IResultFolderBrowserCommand : IRelayCanExecuteParamCommand<object> { }
}
