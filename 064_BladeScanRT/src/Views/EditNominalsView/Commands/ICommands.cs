/*
 * Marker interfaces for the edit-nominals window's commands. Each only inherits the relay command
 * contract with an object parameter, so the interface type alone tells the actions apart: adding
 * and removing sections, CAD cut settings, import and export, vector flips, removing marked
 * points, reversing, sorting, tolerances and OK.
 */
namespace BladeScanRT.Views.EditNominalsView.Commands
{
    using Cannoli.v4_0.Commands;

    // The edit-nominals window's commands (each wired to the view model by Wire).
    public interface IAddNewSectionsCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ICutCADSettingsCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IExportNominalFileCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IFlipAllVectorsCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IFlipSelectedPointsVectorsCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IImportNominalFileCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IOKCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IRemoveMarkedPointsCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IRemoveSectionsCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IReverseDirectionsCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ISetTolerancesCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ISortByHeightCommand : IRelayCanExecuteParamCommand<object> { }
}
