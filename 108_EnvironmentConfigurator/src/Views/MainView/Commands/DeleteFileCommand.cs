/*
 * Deletes a saved environment by bare name after the user confirms in a localized OK/Cancel box.
 * The name is removed from the view model's FileList, and <name>.json is deleted from the
 * environment directory. Wire attaches the MainViewModel before use.
 */
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using EnvironmentConfigurator.Models;
using EnvironmentConfigurator.Services;
using System.Collections.Generic;
using System.IO;
using System.Windows;

namespace EnvironmentConfigurator.Views.MainView.Commands
{
    public class DeleteFileCommand : IDeleteFileCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(string i_Param)
        {
            string message = LanguageManager.Instance["DeleteFile"];
            if (MessageBox.Show(message, LanguageManager.Instance["ProductName"], MessageBoxButton.OKCancel) == MessageBoxResult.OK)
            {
                ViewModel.FileList.Remove(i_Param);
                // i_Param is the bare name, so the .json extension is appended here.
                File.Delete(Path.Combine(AppSettings.EnvironmentDirectory, i_Param + ".json"));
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
