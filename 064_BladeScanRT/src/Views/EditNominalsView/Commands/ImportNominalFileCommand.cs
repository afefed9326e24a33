/*
 * Loads a .nom file chosen in an open dialog and replaces the view model's sections with its
 * contents. Each section name is registered with the name creator once, and the first section is
 * selected. The import flag is then set and the section-dependent command states are refreshed. An
 * exception thrown anywhere after the file is chosen is reported in a message box instead of
 * propagating.
 */
using BladeScanRT.Models;
using Microsoft.Win32;
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using CytaVik.CustomCommands.Blade;
using System;
using System.Windows;
using BladeScanRT.Properties;

namespace BladeScanRT.Views.EditNominalsView.Commands
{
	public class ImportNominalFileCommand : IImportNominalFileCommand, IRelayCanExecuteParamCommand<object>
    {
        public EditNominalsViewModel ViewModel { get; set; }

        public void ExecuteCommand(object param)
        {
            OpenFileDialog dialog = new OpenFileDialog
            {
                Title = Resources.ImportBladeNomFile,
                Filter = $"{Resources.BladeNominalsFile}(*.nom)|*.nom"
            };

            // A cancelled dialog returns before anything is read or changed.
            if ((bool)dialog.ShowDialog() == false) { return; }

            try
            {
                string filename = dialog.FileName;
                BladeNominals nominals = new BladeNominals();
                nominals.readFromFile(filename);

                ViewModel.Sections = nominals.Sections.ToObservableCollection();
                foreach (BladeSection section in ViewModel.Sections)
                {
                    // The check keeps a name that repeats across sections, or is already known,
                    // from being registered twice.
                    if (ViewModel.SectionNameCreator.ContainName(section.Name) == false)
                    {
                        ViewModel.SectionNameCreator.AddName(section.Name);
                    }
                }
                // A file with no sections yields a placeholder with an empty name, so
                // SelectedSection is never null after a successful import and the commands that
                // require a selection become enabled.
                ViewModel.SelectedSection = ViewModel.Sections.Count > 0 ? ViewModel.Sections[0] : new BladeSection(string.Empty);
                ViewModel.newNomFileImported = true;
                // Without this refresh, Export would stay disabled even though Sections is now
                // filled.
                ViewModel.raiseSectionsRelatedChangedEvent();
            }
            catch (Exception ex)
            {
                MessageBox.Show($"{Resources.FailedToOpenNominalFile} - {ex.Message}", Resources.ReadFileError,
                    MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
        }

        public bool CanExecuteCommand(object param)
        {
            return true;
        }

        public IRelayCommand<object> Wire(IViewModel viewModel)
        {
            ViewModel = viewModel as EditNominalsViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
