/*
 * Opens the report settings dialog as a modal child of the main window, seeded with the current
 * report settings. When the dialog returns true, the view model's settings are replaced by a new
 * object built from the dialog's fields. Any other result leaves the existing settings untouched.
 */
using ExcelFormReport.Models;
using ExcelFormReport.Views.ReportSettingsWindow;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace ExcelFormReport.Views.MainView.Commands
{
    using ReportSettingsWindow = ExcelFormReport.Views.ReportSettingsWindow.ReportSettingsWindow;

    public class ReportSettingsCommand : IReportSettingsCommand
    {
        public ReportSettingsCommand()
        {
        }
        public MainViewModel ViewModel { get; set; }
        public void ExecuteCommand(object i_Param)
        {
            ReportSettingsWindowViewModel reportSettingsWindowViewModel = new ReportSettingsWindowViewModel(ViewModel.ReportSettings);
            reportSettingsWindowViewModel.HelpTopic = new Behaviors.HelpTopicClass() { Topic = 91036 };
            // Reuses the main view model's help manager and falls back to the toolkit factory's
            // part program manager; the null-conditional yields null if that manager is not
            // created.
            reportSettingsWindowViewModel.HelpTopic.HelpManager = ViewModel.HelpTopic.HelpManager ?? CytaVik.Toolkit.ToolkitFactory.GetInstance().CreateIPartProgramManager()?.HelpManager;
            ReportSettingsWindow reportSettingsWindow = new ReportSettingsWindow(reportSettingsWindowViewModel);
            reportSettingsWindow.Owner = ViewModel.MainWindow;
            // ShowDialog returns a nullable bool, so both false and null count as cancel.
            if(reportSettingsWindow.ShowDialog() == true)
            {
                ReportSettingsWindowViewModel item = (ReportSettingsWindowViewModel)reportSettingsWindow.DataContext;
                // A fresh object is assigned through the property setter instead of changing the
                // old one; the dialog's FileType is cast to the output file type enum.
                ViewModel.ReportSettings = new ReportSettings
                {
                    OutputFolder = item.OutputFolder,
                    OutputFileType = (OutputFileTypeEnum)item.FileType,
                    FileNameSegment1 = item.NamePart1,
                    FileNameSegment2 = item.NamePart2,
                    FileNameSegment3 = item.NamePart3,
                    FileNameSegment4 = item.NamePart4,
                    FileNameSegment5 = item.NamePart5,
                    UseTruePositionTolForAxes = item.UseTruePositionTolerancesForAxes,
                    UseControlFrameForRequirementOfFcfAndSizeCommand = item.UseControlFrameForRequirementOfFcfAndSizeCommand,
                    ShowReport= item.ShowReport
                };
            }   
            
        }

        public bool CanExecuteCommand(object i_Param)
        {
            return true;
        }

        /// <summary>
        /// Keeps the view model for ExecuteCommand; a non-MainViewModel argument leaves it null.
        /// </summary>
        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
        }
    }
}
