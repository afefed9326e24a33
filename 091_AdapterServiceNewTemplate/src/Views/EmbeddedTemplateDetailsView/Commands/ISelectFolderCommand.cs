/*
 * Contract for the template-folder command. It carries the details view model, the execute and
 * can-execute handlers, and Wire, which builds the RelayCommand over those handlers.
 */
namespace Adapter.Service.NewTemplate.Views.EmbeddedTemplateDetailsView.Commands
{
    using System;
    using Cannoli.UnityBootstrap;
    using Cannoli.v5_0.Base.ViewModels.Simple;
    using Cannoli.v5_0.Commands;

    /// <summary>
    ///     Defines the <see cref="ISelectFolderCommand" />
    /// </summary>
    [Unity(Type = UnityType.Interface)]
    public interface ISelectFolderCommand
    {
        EmbeddedTemplateDetailsViewModel ViewModel { get; set; }

        void ExecuteCommand(object i_Obj);

        bool CanExecuteCommand(object i_Obj);

        RelayCommand<object> Wire(SimpleStateViewModelBase i_Vm);
    }
}
