/*
 * Writes the current sections to a .nom file that the user picks in a save dialog. The sections
 * are gathered into a new BladeSections, paired with the part-program unit, and written by
 * BladeNominals. The command is enabled only once at least one section exists.
 */
using BladeScanRT.Properties;
using Microsoft.Win32;
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.PartProgram;

namespace BladeScanRT.Views.EditNominalsView.Commands
{
    public class ExportNominalFileCommand : IExportNominalFileCommand, IRelayCanExecuteParamCommand<object>
    {
        public EditNominalsViewModel ViewModel { get; set; }

        public void ExecuteCommand(object param)
        {
            SaveFileDialog dialog = new SaveFileDialog
            {
                Filter = $"{Resources.BladeNominalFiles}(*.nom)|*.nom|{Resources.AllFiles}(*.*)|*.*"
            };

            // When the dialog is cancelled, nothing is written.
            if ((bool)dialog.ShowDialog())
            {
                string filename = dialog.FileName;
                BladeSections sections = new BladeSections();
                // Copies the sections in their displayed order, so any sort done in the view
                // carries into the file.
                foreach (var section in ViewModel.Sections) { sections.Add(section); }
                new BladeNominals(getPartProgramUnit(), sections).writeToFile(filename);
            }
        }

        public bool CanExecuteCommand(object param)
        {
            // Sections is null before any import, so nothing can be exported yet.
            return ViewModel.Sections != null && ViewModel.Sections.Count > 0;
        }

        public IRelayCommand<object> Wire(IViewModel viewModel)
        {
            ViewModel = viewModel as EditNominalsViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }

        private UnitEnum getPartProgramUnit()
        {
            // Example: Inch maps to English; every other unit maps to Metric.
            return (ViewModel.OwnerCommand.Unit == MEASUREMENT_UNITS.Inch) ? UnitEnum.English : UnitEnum.Metric;
        }
    }
}
