/*
 * Marker interfaces for the main dialog's commands. None declares a member of its own; each takes
 * the relay command contract with an object parameter, so the distinct interface types are all
 * that separates create-or-edit, section toggling, parameter copy and paste, test and OK-create.
 */
namespace BladeScanRT.Views.MainView.Commands
{
    using Cannoli.v4_0.Commands;

    // The main dialog's commands (each wired to the view model by Wire).
    public interface ICreateOrEditNominalsCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IToggleSelectAllSectionsCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IToggleCurrentSectionCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ICopySectionParametersCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IPasteSectionParametersCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ISpaceToToggleSelectAllCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ITestCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IOkCreateCommand : IRelayCanExecuteParamCommand<object> { }
}
