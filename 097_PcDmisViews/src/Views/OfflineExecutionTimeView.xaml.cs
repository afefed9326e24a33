/*
 * Restores and stores which calibration parameter files the user chose for offline execution time
 * estimation. The constructor that takes a view model reads the settings XML from one fixed
 * folder. If the saved calibration folder still exists, it points the view model at that folder
 * and selects again the list entries whose file names were saved. OK writes the current folder and
 * selection back. The select-all and unselect-all buttons change every entry and then raise one
 * change notification for the list.
 */
using System.Windows;
using PcDmisViewModels.OfflineExecutionTime;
using System.Collections.Generic;
using Microsoft.Practices.ObjectBuilder2;

namespace PcDmisViews.Views
{
    public partial class OfflineExecutionTimeView
    {
        private const string settingsXmlFileName = "Settings.xml";
        private string settingsXmlFileFolder = @"C:\ProgramData\Examplesoft\PC-DMIS\2024.2\Execution Time";
        private const string companyName = "Examplesoft";
        private const string productName = "PC-DMIS";
        private const string productVersion = "2024.2";
        private const string moduleName = "Execution Time";

        public OfflineExecutionTimeView()
        {
            this.InitializeComponent();
        }

        public OfflineExecutionTimeView(OfflineExecutionTimeViewModel viewModel)
        {
            this.DataContext = viewModel;
            this.InitializeComponent();
            string settingsFullFileName = System.IO.Path.Combine(this.settingsXmlFileFolder, settingsXmlFileName);
            //load settings
            if (System.IO.File.Exists(settingsFullFileName))
            {
                ExecutionTimeSettings settings = ExecutionTimeSettings.Deserialize(settingsFullFileName);
                string calibrationFilePath = settings.EstimationWindowSettings.CalibrationFilePath;
                // An empty or missing saved folder is ignored, so the view model keeps its own
                // folder and no entry is selected.
                if (!string.IsNullOrEmpty(calibrationFilePath) && System.IO.Directory.Exists(calibrationFilePath))
                {
                    viewModel.ParameterFileFolder = calibrationFilePath;
                    // The loop walks the control's items, so only entries the control already
                    // holds at this point can be selected.
                    foreach (OfflineExecutionTimeViewModel.ParameterFile item in this.ParameterFiles.Items)
                    {
                        // Entries are matched by an equal file name, so a file renamed since the
                        // last save stays unselected.
                        if (settings.EstimationWindowSettings.SelectedCalibrationFiles.Contains(item.FileName))
                            item.IsSelected = true;
                    }
                }
            }
        }

        public void saveSettings()
        {
            if (!System.IO.Directory.Exists(this.settingsXmlFileFolder))
            {
                // Every missing level of the folder path is created, so the first save also works
                // when the folder has never existed.
                System.IO.Directory.CreateDirectory(this.settingsXmlFileFolder);
            }
            var viewModel = (this.DataContext as OfflineExecutionTimeViewModel);
            string settingsFullFileName = System.IO.Path.Combine(this.settingsXmlFileFolder, settingsXmlFileName);
            ExecutionTimeSettings settings = new ExecutionTimeSettings();
            // Starting from the file's contents keeps the calibration window section. When no file
            // exists yet, a default object is used instead.
            if (System.IO.File.Exists(settingsFullFileName))
            {
                settings = ExecutionTimeSettings.Deserialize(settingsFullFileName);
            }
            var paramFiles = new List<string>();
            foreach (OfflineExecutionTimeViewModel.ParameterFile item in this.ParameterFiles.Items)
            {
                // Only entries that are ticked are saved, and an empty list is written when none
                // are ticked.
                if (item.IsSelected == true)
                    paramFiles.Add(item.FileName);
            }
            // The estimation section is built anew, so any other estimation property stored in the
            // file earlier goes back to its default.
            settings.EstimationWindowSettings = new EstimationWindowSettings { CalibrationFilePath = viewModel.ParameterFileFolder, SelectedCalibrationFiles = paramFiles };
            settings.Serialize(settingsFullFileName);
        }

        private void SelectAllButton_Click(object sender, RoutedEventArgs e)
        {
            var viewModel = (this.DataContext as OfflineExecutionTimeViewModel);
            foreach (var item in viewModel.ParameterFiles)
            {
                item.IsSelected = true;
            }
            // Each item is changed first, and then a single notification for ParameterFiles tells
            // bound controls to read the list again.
            viewModel.RaisePropertyChanged(nameof(viewModel.ParameterFiles));
        }

        private void UnselectAllButton_Click(object sender, RoutedEventArgs e)
        {
            var viewModel = (this.DataContext as OfflineExecutionTimeViewModel);
            // This does the same as SelectAllButton_Click in reverse: it clears every entry and
            // then sends one notification for the list.
            viewModel.ParameterFiles.ForEach(item => item.IsSelected = false);
            viewModel.RaisePropertyChanged(nameof(viewModel.ParameterFiles));
        }

        private void OkButton_Click(object sender, RoutedEventArgs e)
        {
            //save settings
            this.saveSettings();
        }
    }
}
