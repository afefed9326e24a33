/*
 * Lets the user choose the template directory through a WinForms folder dialog. The dialog opens
 * at Templates.TemplateDir. On OK, if the view model validates, the chosen path is written to both
 * Templates.TemplateDir and FolderPath. The constructor wires a RelayCommand into
 * ViewModel.FolderCommand. Its can-execute requires the command parameter to be a view model whose
 * Validate passes.
 */
namespace Adapter.Service.NewTemplate.Views.EmbeddedTemplateDetailsView.Commands
{
    using Cannoli.UnityBootstrap;
    using Cannoli.v5_0.Base.ViewModels.Simple;
    using Cannoli.v5_0.Commands;
    using Properties;

    /// <inheritdoc />
    public class SelectFolderCommand : ISelectFolderCommand
    {
        /// <inheritdoc />
        public EmbeddedTemplateDetailsViewModel ViewModel { get; set; }

        /// <inheritdoc />
        public SelectFolderCommand(
            EmbeddedTemplateDetailsViewModel i_ViewModel)
        {
            ViewModel = i_ViewModel;
            // Constructing the command also binds it to the view model, so no separate wiring step
            // is needed.
            ViewModel.FolderCommand = Wire(i_ViewModel);
        }

        /// <inheritdoc />
        public void ExecuteCommand(object i_Obj)
        {
            // Show a folder browse window.
            var dialog = new System.Windows.Forms.FolderBrowserDialog
            {
                Description = Resources.DialogCaption,
                SelectedPath = ViewModel.Templates.TemplateDir,
                ShowNewFolderButton = true
            };

            // ShowDialog blocks until the dialog closes; any result other than OK leaves every
            // value unchanged.
            var result = dialog.ShowDialog();

            // If there is no output directory, exit.
            if (result != System.Windows.Forms.DialogResult.OK)
            {
                return;
            }

            if (!(i_Obj is EmbeddedTemplateDetailsViewModel vm))
            {
                return;
            }

            if (!ViewModel.Validate())
            {
                return;
            }

            // The shared Templates directory and the bound FolderPath are kept in step with the
            // same chosen path.
            ViewModel.Templates.TemplateDir = dialog.SelectedPath;
            ViewModel.FolderPath = dialog.SelectedPath;
            // FolderCommand is replaced with a fresh RelayCommand over the same handlers.
            ViewModel.FolderCommand = Wire(ViewModel);
        }

        /// <inheritdoc />
        public bool CanExecuteCommand(object i_Obj)
        {
            if (!(i_Obj is EmbeddedTemplateDetailsViewModel vm))
            {
                return false;
            }

            return vm.Validate();
        }

        /// <inheritdoc />
        public RelayCommand<object> Wire(SimpleStateViewModelBase i_Vm)
        {
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
