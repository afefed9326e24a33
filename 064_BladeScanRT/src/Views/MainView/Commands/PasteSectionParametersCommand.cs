/*
 * Wires the paste action to a MainViewModel: running it copies the buffered section's scan-zone
 * values onto the highlighted sections, and it is enabled only while a section is selected and the
 * buffer holds a copy.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace BladeScanRT.Views.MainView.Commands
{
    public class PasteSectionParametersCommand : IPasteSectionParametersCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param)
        {
            ViewModel.pasteSectionDataFromBuffer();
        }

        public bool CanExecuteCommand(object i_Param)
        {
            return ViewModel.canPasteSectionData();
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
