namespace RoughnessScan.Views.MainView.Commands
{
    using Cannoli.v4_0.Commands;

    // Fills the selected boundary point from the machine position (wired by Wire).
    public interface ITakeManualHitCommand : IRelayCanExecuteParamCommand<object> { }
}
