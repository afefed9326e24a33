/*
 * Creates a new environment through the file-name dialog, owned by the main window. The dialog
 * receives the current FileList so it can check against existing names. Only a confirmed dialog
 * makes the view model create a file with the entered name.
 */
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using EnvironmentConfigurator.Views.InputFileNameWindow;

namespace EnvironmentConfigurator.Views.MainView.Commands
{
    public class NewFileCommand : INewFileCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand()
        {
            InputFileNameWindowViewModel vm = new InputFileNameWindowViewModel();
            vm.setExistingFileList(ViewModel.FileList);
            InputFileNameWindow.InputFileNameWindow win = new InputFileNameWindow.InputFileNameWindow();
            win.Owner = ViewModel.MainWindow;
            win.DataContext = vm;
            // ShowDialog returns bool?, so both false and null mean the user did not confirm, and
            // nothing is created.
            if(win.ShowDialog() == true)
            {
                ViewModel.createNewFile(vm.FileName);
            }
        }

        public bool CanExecuteCommand()
        {
            return true;
        }

        public IRelayCommand Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand(ExecuteCommand, CanExecuteCommand);
        }
    }
}
