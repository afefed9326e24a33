/*
 * Saves the edited sections to a temporary nominals file and closes the editor, handing the file
 * back through the view model. The command is enabled only while at least one section exists.
 */
using Cannoli.v4_0.Commands;
using System;
using System.IO;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.PartProgram;

namespace BladeScanRT.Views.EditNominalsView.Commands
{
    public class OKCommand : IOKCommand, IRelayCanExecuteParamCommand<object>
    {
        public EditNominalsViewModel ViewModel { get; set; }
        #region ================ Constructors ================ 

        public OKCommand()
        {
        }
        #endregion ================ Constructors ================ 

        #region ================ Interactions ================ 
        public void ExecuteCommand(object i_obj)
        {
            BladeSections bladeSections = new BladeSections();
            foreach (var section in ViewModel.Sections)
            {
                bladeSections.Add(section);
            }
            // If getting or writing the temp file throws, neither dataPackage nor Close is
            // reached, so the editor stays open.
            try
            {
                String file = Path.GetTempFileName();
                // INCH maps to Imperial; every other unit value maps to Metric.
                BladeNominals bladeNominals = new BladeNominals(ViewModel.OwnerCommand.Unit == MEASUREMENT_UNITS.INCH ? UnitEnum.Imperial : UnitEnum.Metric, bladeSections);
                bladeNominals.writeToFile(file);
                // dataPackage nests the temp file path with the newNomFileImported flag and pairs
                // that with the selected section index. It is set before Close so it is in place
                // when the window shuts.
                ViewModel.dataPackage = new Tuple<Tuple<string, bool>, int>(new Tuple<string, bool>(file, ViewModel.newNomFileImported), ViewModel.SelectedSectionIndex);
                ViewModel.MyView.Close();
            }
            catch (Exception)
            {
                // ignore
            }
        }

        public bool CanExecuteCommand(object i_obj)
        {
            return ViewModel.Sections != null && ViewModel.Sections.Count > 0;
        }

        public IRelayCommand<object> Wire(Cannoli.Interfaces.ViewModels.IViewModel i_Vm)
        {
            ViewModel = i_Vm as EditNominalsViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
        #endregion ================ Interactions ================ 
    }
}
