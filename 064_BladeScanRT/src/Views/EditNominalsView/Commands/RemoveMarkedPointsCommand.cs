/*
 * Removes marked points from the selected section by handing the work to the view's removePoints.
 * The command is enabled only when some point is marked.
 */
using Cannoli.v4_0.Commands;
using System.Linq;

namespace BladeScanRT.Views.EditNominalsView.Commands
{
    public class RemoveMarkedPointsCommand : IRemoveMarkedPointsCommand, IRelayCanExecuteParamCommand<object>
    {
        public EditNominalsViewModel ViewModel { get; set; }
        #region ================ Constructors ================ 

        public RemoveMarkedPointsCommand()
        {
        }
        #endregion ================ Constructors ================ 

        #region ================ Interactions ================ 
        public void ExecuteCommand(object i_obj)
        {
            ViewModel.MyView.removePoints();
        }

        public bool CanExecuteCommand(object i_obj)
        {
           // The null-conditional yields null when there is no point list, and comparing to true
           // turns that into false; for example, three points with none marked also give false.
           return ViewModel.SelectedSectionPoints?.Any(point => point.IsMarked == true) == true;
        }

        public IRelayCommand<object> Wire(Cannoli.Interfaces.ViewModels.IViewModel i_Vm)
        {
            ViewModel = i_Vm as EditNominalsViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
        #endregion ================ Interactions ================ 
    }
}
