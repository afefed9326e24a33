using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using Cannoli.v4_0.Helpers;
using System.Windows;
using System.Windows.Forms;

namespace ExcelFormReport.Views.ReportSettingsWindow.Commands
{
    /// <summary>
    /// Browse to set result Folder
    /// </summary>
    public class ResultFolderBrowserCommand : IResultFolderBrowserCommand, IRelayCanExecuteParamCommand<object>
    {
        /// <summary>
        /// Gets or sets the view model.
        /// </summary>
        /// <value>The view model.</value>
        public ReportSettingsWindowViewModel ViewModel
        {
            get;
            set;
        }

        /// <summary>
        /// Executes on button click
        /// </summary>
        /// <param name="i_Param">The i_ param.</param>
        public void ExecuteCommand(object i_Param)
        {
            FolderBrowserDialog folderBrowser = new FolderBrowserDialog()
            {
                Description = global::ExcelFormReport.Properties.Resources.BrowseReportFileFolder,
            };

            // The current folder preselects the dialog only when it exists; otherwise the dialog
            // opens at its own default.
            if (System.IO.Directory.Exists(this.ViewModel.OutputFolder))
            {
                folderBrowser.SelectedPath = this.ViewModel.OutputFolder;
            }
            DialogResult result = folderBrowser.ShowDialog();
            if (result == System.Windows.Forms.DialogResult.OK)
            {
                // The view model changes only on OK, so a cancelled dialog leaves the folder
                // untouched.
                this.ViewModel.OutputFolder = folderBrowser.SelectedPath;
            }
        }

        /// <summary>
        /// Defines the method that determines whether the command can execute in its current state.
        /// </summary>
        /// <param name="i_Param">Data used by the command.  If the command does not require data to be passed, this object can be set to null. </param>
        /// <returns>
        /// true if this command can be executed; otherwise, false.
        /// </returns>
        public bool CanExecuteCommand(object i_Param)
        {
            return true;
        }

        /// <summary>
        /// Wire in other parts of the system
        /// </summary>
        /// <param name="i_Vm">The i_ vm.</param>
        /// <returns>IRelayCommand.</returns>
        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            // A view model of any other type leaves ViewModel null, and ExecuteCommand would then
            // throw.
            this.ViewModel = i_Vm as ReportSettingsWindowViewModel;

            return new RelayCommand<object>(
                        new System.Action<object>(this.ExecuteCommand),
                        new System.Func<object, bool>(this.CanExecuteCommand));
        }
    }
}
