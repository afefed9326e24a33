/*
 * A relay command that asks the view to flip the vectors of the marked points only. It is enabled
 * only while the selected section's rows contain at least one point with IsMarked set, which
 * onSelectedIndicesChanged sets from the grid selection.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Linq;
using CytaVik.CustomCommands.Blade;

namespace BladeScanRT.Views.EditNominalsView.Commands
{
    public class FlipSelectedPointsVectorsCommand : IFlipSelectedPointsVectorsCommand, IRelayCanExecuteParamCommand<object>
    {
        public EditNominalsViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_obj)
        {
            ViewModel.MyView.flipVectors();
        }

        public bool CanExecuteCommand(object i_obj)
        {
            var points = ViewModel.SelectedSectionPoints;

            // An empty collection gives false, the same as null.
            return (points != null && points.Any(point => point.IsMarked)) ? true : false;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as EditNominalsViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
