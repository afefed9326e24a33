/*
 * Opens the custom-field dialog to create a new field. It builds a dialog model with its four
 * commands and the main view model's existing field set, then attaches a help topic and seeds a
 * blank field with the default name and one empty default value option. The dialog opens modally
 * over the main window. This method adds nothing to the field set itself. Wire must run first so
 * that ViewModel is set.
 */
using ExcelFormReport.Behaviors;
using ExcelFormReport.Models;
using ExcelFormReport.Views.CustomFieldsWindow;
using ExcelFormReport.Views.CustomFieldsWindow.Commands;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;
using CytaVik.Toolkit;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to add a custom field
    /// </summary>
    public class AddCustomFieldCommand : IAddCustomFieldCommand
    {
        #region Properties

        /// <summary>
        /// Assigned by Wire. It stays null when Wire receives something other than a MainViewModel.
        /// </summary>
        public MainViewModel ViewModel { get; set; }        

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public AddCustomFieldCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_obj"></param>
        public void ExecuteCommand(object i_obj)
        {
            // IsEdit false and a fresh CustomField put the dialog in create mode. The existing set
            // is passed along with it.
            CustomFieldsWindowModel wm = new CustomFieldsWindowModel(
                new AddValueOptionCommand(), new DeleteValueOptionCommand(),
                new AcceptCommand(), new SetValueOptionAsDefaultCommand())
            {
                IsEdit = false,
                CurrentCustomField = new CustomField(),
                ExistingCustomFieldsSet = ViewModel.CustomFieldsSet
            };
            HelpTopicClass helpTopic = new HelpTopicClass() { Topic = 91035u };
            // Uses the main view model's help manager when it has one. Otherwise it asks a new
            // part program manager from the toolkit factory, and if that returns null the result
            // is null. ViewModel.HelpTopic itself must not be null.
            helpTopic.HelpManager = ViewModel.HelpTopic.HelpManager
                ?? ToolkitFactory.GetInstance().CreateIPartProgramManager()?.HelpManager;
            wm.HelpTopic = helpTopic;
            // Must follow the initializer, which is where CurrentCustomField is assigned.
            wm.CurrentCustomField.Name = wm.DefaultCustomFieldName;
            // Starts the new field with exactly one option: empty text, marked as default.
            wm.CurrentCustomField.ValueList.Add(new CustomFieldItem() { Text = "", IsDefault = true });
            CustomFieldsWindow.CustomFieldsWindow win = new CustomFieldsWindow.CustomFieldsWindow(wm) { Owner = ViewModel.MainWindow };
            // Blocks until the dialog closes.
            win.ShowDialog();
        }
        
        /// <summary>
        /// determines if the command can be executed
        /// </summary>
        /// <param name="i_obj"></param>
        /// <returns></returns>
        public bool CanExecuteCommand(Object i_obj)
        {
            // Always enabled.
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
