/*
 * Duplicates an environment file. A modal name dialog, owned by the main window, is given the
 * current file list. Only when the dialog returns true is the source JSON copied under the new
 * name and that name added to the view model's list. Wire must run before ExecuteCommand, because
 * it stores the view model used there; CanExecuteCommand returns true for every parameter.
 */
namespace EnvironmentConfigurator.Views.MainView.Commands
{
    using System.IO;
    using Cannoli.v5_0.Commands;
    using Cannoli.v5_0.Interfaces.Commands;
    using EnvironmentConfigurator.Services;
    using EnvironmentConfigurator.Views.InputFileNameWindow;
    using EnvironmentConfigurator.Models;

    using System.Windows;

    public class CopyFileCommand : ICopyFileCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(string i_Param)
        {
            var vm = new InputFileNameWindowViewModel { FileNameText = LanguageManager.Instance["CopiedEnvName"] + ":" };
            vm.setExistingFileList(this.ViewModel.FileList);
            var pcdmisPath = new InputFileNameWindow
            {
                Owner = this.ViewModel.MainWindow,
                DataContext = vm,
                Title = LanguageManager.Instance["CopyEnvironment"],
            };

            var result = pcdmisPath.ShowDialog();
            if (result == true)
            {
                // i_Param is the source environment name without its extension. Copying "Lab" as
                // "Lab2" reads Lab.json and writes Lab2.json in the same directory, and "Lab2" is
                // then appended at the end of FileList.
                string dest = Path.Combine(AppSettings.EnvironmentDirectory, vm.FileName + ".json");
                File.Copy(Path.Combine(AppSettings.EnvironmentDirectory, i_Param + ".json"), dest);
                this.ViewModel.FileList.Add(vm.FileName);
            }
        }

        public bool CanExecuteCommand(string i_Param)
        {
            return true;
        }

        IRelayCommand<string> IRelayCanExecuteParamCommand<string>.Wire(Cannoli.v5_0.Interfaces.ViewModels.IViewModel i_Vm)
        {
            this.ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<string>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
