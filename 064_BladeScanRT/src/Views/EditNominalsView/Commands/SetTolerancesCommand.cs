/*
 * Lets the user enter plus and minus tolerances in a modal dialog and passes them to the editor
 * view's setTolerances. The command is enabled only when the selected section has a marked point.
 */
using BladeScanRT.Behaviors;
using BladeScanRT.Views.SetTolerancesView;
using Cannoli.v4_0.Commands;
using System.Linq;
using CytaVik.Toolkit;

namespace BladeScanRT.Views.EditNominalsView.Commands
{
    public class SetTolerancesCommand : ISetTolerancesCommand, IRelayCanExecuteParamCommand<object>
    {
        public EditNominalsViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param)
        {
            // Create view model for the SetTolerances window
            SetTolerancesViewModel setTolerancesViewModel = new SetTolerancesViewModel(ViewModel.OwnerCommand) 
            { 
                HelpTopic = new HelpTopicClass { Topic = 91036u, HelpManager = ViewModel.HelpTopic.HelpManager ?? ToolkitFactory.GetInstance().CreateIPartProgramManager()?.HelpManager } 
            };
            var window = new SetTolerancesView.SetTolerancesView(setTolerancesViewModel) { Owner = ViewModel.MyView };

            // Show the window
            var result = window.ShowDialog();
            // ShowDialog returns a nullable bool, so only an explicit true applies the values;
            // cancelling or closing the dialog applies nothing.
            if (result == true)
            {
                double pTol = setTolerancesViewModel.PTol;
                double mTol = setTolerancesViewModel.MTol;
                // Example: an entered minus tolerance of 0.05 becomes -0.05 when
                // MinusToleranceShowNegative is false, and passes unchanged when it is true.
                if (!ViewModel.MinusToleranceShowNegative)
                {
                    mTol *= -1;
                }
                ViewModel.MyView.setTolerances(mTol, pTol);
            }
        }

        public bool CanExecuteCommand(object i_Param)
        {
            return ViewModel.SelectedSectionPoints?.Any(point => point.IsMarked == true) == true;
        }

        public IRelayCommand<object> Wire(Cannoli.Interfaces.ViewModels.IViewModel i_Vm)
        {
            ViewModel = i_Vm as EditNominalsViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
