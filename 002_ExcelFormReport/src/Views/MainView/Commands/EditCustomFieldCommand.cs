/*
 * Opens the custom-field dialog in edit mode for the field currently selected in the main view
 * model. It builds the dialog model with the existing field set and the same help topic number as
 * the add command. The dialog receives a fresh CustomField filled from the selection, not the
 * selected instance itself. It opens modally over the main window.
 */
using ExcelFormReport.Behaviors;
using ExcelFormReport.Models;
using ExcelFormReport.Views.CustomFieldsWindow;
using ExcelFormReport.Views.CustomFieldsWindow.Commands;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using CytaVik.Toolkit;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to edit a custom field
    /// </summary>
    public class EditCustomFieldCommand : IEditCustomFieldCommand
    {
        #region Properties

        /// <summary>
        /// Set by Wire. It must hold a MainViewModel before ExecuteCommand runs.
        /// </summary>
        public MainViewModel ViewModel { get; set; }        
        
        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public EditCustomFieldCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_obj"></param>
        public void ExecuteCommand(object i_obj)
        {
            CustomFieldsWindowModel wm = new CustomFieldsWindowModel(
                new AddValueOptionCommand(), new DeleteValueOptionCommand(), 
                new AcceptCommand(), new SetValueOptionAsDefaultCommand())
            {
                IsEdit = true,
                ExistingCustomFieldsSet = ViewModel.CustomFieldsSet
            };
            HelpTopicClass helpTopic = new HelpTopicClass() { Topic = 91035u };
            // Falls back to the help manager of a new part program manager when the view model has
            // none. The result may be null.
            helpTopic.HelpManager = ViewModel.HelpTopic.HelpManager
                ?? ToolkitFactory.GetInstance().CreateIPartProgramManager()?.HelpManager;
            wm.HelpTopic = helpTopic;
            // With no selection, the command returns here. The model and help topic built above
            // are then discarded.
            if (ViewModel.SelectedCustomField() == null)
                return;

            // The dialog edits this separate object, populated through CopyFrom.
            // SelectedCustomField is called a second time for the copy.
            wm.CurrentCustomField = new CustomField();
            wm.CurrentCustomField.CopyFrom(ViewModel.SelectedCustomField());            
            CustomFieldsWindow.CustomFieldsWindow win = new CustomFieldsWindow.CustomFieldsWindow(wm) { Owner = ViewModel.MainWindow };
            // Blocks until the dialog closes.
            win.ShowDialog();
        }
        
        /// <summary>
        /// determines if the command can be executed
        /// </summary>
        /// <param name="i_obj"></param>
        /// <returns></returns>
        public bool CanExecuteCommand(object i_obj)
        {
            // Always enabled, so the null-selection check above is the only guard.
            return true;
        }

        /// <summary>
        /// wires the command up to the ViewModel
        /// </summary>
        /// <param name="i_Vm"></param>
        /// <returns></returns>
        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
