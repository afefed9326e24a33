using CalFileCreator.Core;
using Cannoli.v5_0.Base.Commands;
using Cannoli.v5_0.Base.ViewModels;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;


namespace CalFileCreator.Views.MainView.Commands
{
    /// <remarks>
    /// This command could have been placed in CommandModels folder
    /// so that the command can be reused in the entire application. However 
    /// here we are showing you a way in which you can create commands that are tied to a ViewModel.
    /// </remarks>  
    public class OKCommand : IOKCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand()
        {

            ViewModel.OkClick();

        }

        /// <summary>
        /// Disabled while generating. It is re-evaluated whenever the IsCreatingCAL setter raises
        /// CanExecuteChanged.
        /// </summary>
        public bool CanExecuteCommand()
        {

            return !ViewModel.IsCreatingCAL;

        }


        public IRelayCommand Wire(IViewModel i_Vm)
        {
            // Must be wired to a MainViewModel. With any other view model the cast yields null and
            // both methods would throw.
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand( ExecuteCommand, CanExecuteCommand);
        }
    }
}
