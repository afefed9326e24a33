namespace QIFExport.Views.MainView.Commands
{
    using Cannoli.v4_0.Commands;

    // The dialog's commands (each wired to the view model by Wire).
    public interface IBrowseQifMbdFileCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IBrowseQifOutputFileCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IBrowseQifFileLocationCommand : IRelayCanExecuteParamCommand<object> { }
}
