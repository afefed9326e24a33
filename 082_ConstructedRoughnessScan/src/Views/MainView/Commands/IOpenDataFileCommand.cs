namespace ConstructedRoughnessScan.Views.MainView.Commands
{
    using Cannoli.v4_0.Commands;

    // Opens a profile data file and hands it to the view model (wired by Wire).
    public interface IOpenDataFileCommand : IRelayCanExecuteParamCommand<object> { }
}
