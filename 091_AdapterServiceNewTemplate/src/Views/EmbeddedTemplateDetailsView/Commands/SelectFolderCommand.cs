/*
 * Lets the user pick a folder for the template being edited and writes the chosen path to the view
 * model's TemplatedNode.Location. Wire(SimpleStateViewModelBase) stores the view model and returns
 * the RelayCommand the view binds to, and ExecuteCommand then opens the dialog.
 */
using Cannoli.v5_0.Base.ViewModels.Simple;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using System;
using System.Windows;
using System.Windows.Forms;
using NLog;

namespace Adapter.Service.NewTemplate.Views.EmbeddedTemplateDetailsView.Commands
{
    public class SelectFolderCommand : Cannoli.v5_0.Interfaces.Commands.IRelayCanExecuteParamCommand<object>, ISelectFolderCommand
    {
        private readonly Logger _logger = LogManager.GetCurrentClassLogger();

        public EmbeddedTemplateDetailsViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Obj)
        {
            try
            {
                // A null Location is replaced by an empty string for both the start path and the
                // description.
                var platform = new FolderBrowserDialog
                {
                    SelectedPath = ViewModel.TemplatedNode.Location ?? String.Empty,
                    ShowNewFolderButton = true,
                    Description = ViewModel.TemplatedNode.Location ?? String.Empty
                };
                // Cancelling the dialog leaves the location unchanged.
                if (platform.ShowDialog() == DialogResult.OK)
                {
                    ViewModel.TemplatedNode.Location = platform.SelectedPath;
                }
            }
            catch (Exception e)
            {
                // Errors, including a missing view model, are logged and swallowed, so the command
                // never throws to the view.
                Console.WriteLine(e);
                _logger.Error(e, "Error Creating Folder");
            }
        }

        public bool CanExecuteCommand(object i_Obj) => true;
        public Cannoli.v5_0.Interfaces.Commands.IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            // Only the SimpleStateViewModelBase overload below can wire this command.
            throw new NotSupportedException();
        }

        public RelayCommand<object> Wire(SimpleStateViewModelBase i_Vm)
        {
            // The as-cast yields null for any other view model type, and ExecuteCommand then fails
            // inside its try block and only logs.
            var vm = i_Vm as EmbeddedTemplateDetailsViewModel;
            this.ViewModel = vm;
            // Each execution resets ViewModel to the captured instance before running, so the
            // dialog targets that view model even if the property was reassigned in between.
            return new RelayCommand<object>(o => { this.ViewModel = vm; ExecuteCommand(o); }, CanExecuteCommand);
        }
    }
}
