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
    public class CancelCommand : ICancelCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand()
        {
            
            // Cancels the running generation but leaves the window open.
            ViewModel.EndCreatingTask();
            

        }

        public bool CanExecuteCommand()
        {

            // Always enabled. With nothing running, it only clears IsCreatingCAL.
            return true;

        }


        public IRelayCommand Wire(IViewModel i_Vm)
        {
            // Must be wired to a MainViewModel, or the cast leaves ViewModel null.
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand(ExecuteCommand, CanExecuteCommand);
        }
    }
}
