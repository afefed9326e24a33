/*
 * Every interface below adds no member to IRelayCanExecuteParamCommand<object>, so they differ
 * only by type; that distinct type is what lets each command be resolved and bound on its own, and
 * renaming one changes which binding it matches.
 */
namespace ExcelFormReport.Views.MainView.Commands
{
    using Cannoli.v4_0.Commands;

    // The dialog's commands (each wired to the view model by Wire).
    public interface IAddCustomFieldCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IChangeSelectionCommand : IRelayCanExecuteParamCommand<object> { }
    /// <summary>
    /// The four Clear…Area interfaces match the four SetAs…Area ones further down; keep the two
    /// groups in step when adding an area.
    /// </summary>
    public interface IClearDataAreaCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IClearFootTableAreaCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IClearMultiRunAreaCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IClearNonDataAreaCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IClearReferenceCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IEditCustomFieldCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IMarkCommand : IRelayCanExecuteParamCommand<object> { }
    /// <summary>
    /// The five move interfaces take an untyped object parameter, so nothing at compile time checks
    /// what the view passes in.
    /// </summary>
    public interface IMoveDownCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IMoveHereCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IMoveToBottomCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IMoveToTopCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IMoveUpCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IRemoveCustomFieldCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IReportSettingsCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ISetAsDataAreaCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ISetAsFooterTableAreaCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ISetAsMultiRunAreaCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ISetAsNonDataAreaCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ISortByLastSavedOrderCommand : IRelayCanExecuteParamCommand<object> { }
    public interface ISortByMeasureOrderCommand : IRelayCanExecuteParamCommand<object> { }
    /// <summary>
    /// Like the others, this one has no members; its behaviour comes entirely from what it is wired
    /// to.
    /// </summary>
    public interface IUpdateSelectAllCheckBoxCommand : IRelayCanExecuteParamCommand<object> { }
}
