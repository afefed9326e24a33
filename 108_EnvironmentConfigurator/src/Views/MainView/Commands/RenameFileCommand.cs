/*
 * Renames a saved environment. The file-name dialog opens prefilled with the current bare name and
 * aware of the existing FileList. On confirmation, <old>.json in the environment directory is
 * moved to <new>.json and the list entry is replaced.
 */
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using EnvironmentConfigurator.Models;
using EnvironmentConfigurator.Services;
using EnvironmentConfigurator.Views.InputFileNameWindow;
using System.Collections.Generic;
using System.IO;
using System.Windows;

namespace EnvironmentConfigurator.Views.MainView.Commands
{
    public class RenameFileCommand : IRenameFileCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(string i_Param)
        {
            InputFileNameWindowViewModel vm = new InputFileNameWindowViewModel
            {
                FileName = i_Param
            };
            vm.setExistingFileList(ViewModel.FileList);
            InputFileNameWindow.InputFileNameWindow win = new InputFileNameWindow.InputFileNameWindow();
            win.Owner = ViewModel.MainWindow;
            win.DataContext = vm;
            // This is the dialog NewFileCommand uses, retitled with a localized rename caption.
            win.Title = LanguageManager.Instance["RenameEnvironment"];
            if (win.ShowDialog() == true)
            {
                string newFile = Path.Combine(
                    AppSettings.EnvironmentDirectory,
                    vm.FileName + ".json");
                // File.Move throws if the target file already exists. Because the list is updated
                // only after this call, an exception leaves FileList unchanged.
                File.Move(
                    Path.Combine(AppSettings.EnvironmentDirectory, i_Param + ".json"),
                    newFile);
                ViewModel.FileList.Remove(i_Param);
                // The new name is appended at the end of the list rather than placed where the old
                // entry was.
                ViewModel.FileList.Add(vm.FileName);
            }
        }

        public bool CanExecuteCommand(string i_Param)
        {
            return true;
        }

        IRelayCommand<string> IRelayCanExecuteParamCommand<string>.Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<string>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
