/*
 * Imports environment files chosen in a multi-select JSON file dialog into the environment
 * directory. Each file keeps its name unless a file of that name is already there, in which case
 * findANewFileName picks a numbered variant. The resulting names are handed to the main view
 * model, which puts them at the top of its file list. Wire stores that view model and must run
 * before ExecuteCommand.
 */
namespace EnvironmentConfigurator.Views.MainView.Commands
{
    using Cannoli.v5_0.Commands;
    using Cannoli.v5_0.Interfaces.Commands;
    using EnvironmentConfigurator.Models;
    using EnvironmentConfigurator.Services;
    using System.Collections.Generic;
    using System.IO;

    public class ImportFilesCommand : IImportFilesCommand
    {
        public MainViewModel ViewModel { get; set; }

        /// <summary>
        /// Returns a full path, not a bare name. For "a.json" where a(1).json already exists, it
        /// tries dir\a(1).json and then returns dir\a(2).json. The counter starts at 1 and has no
        /// upper bound.
        /// </summary>
        private string findANewFileName(string fileName, string path)
        {
            int num = 1;
            string justName = Path.GetFileNameWithoutExtension(fileName);
            string extension = Path.GetExtension(fileName);
            while (true)
            {
                string tryFileName = string.Format("{0}\\{1}({2}){3}", path, justName, num, extension);
                if (!File.Exists(tryFileName))
                {
                    return tryFileName;
                }

                ++num;
            }
        }

        public void ExecuteCommand()
        {
            var dialog = new System.Windows.Forms.OpenFileDialog()
            {
                Title = LanguageManager.Instance["ImportFileTitle"],
                Filter = LanguageManager.Instance["EnvironmentFile"] + "(*.json)|*.json",
                CheckFileExists = true,
                Multiselect = true,
            };

            if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                List<string> fileNames = new List<string>();
                foreach (var filename in dialog.FileNames)
                {
                    string justName = Path.GetFileName(filename);
                    var copyName = Path.Combine(AppSettings.EnvironmentDirectory, justName);

                    if (File.Exists(copyName))
                    {
                        copyName = this.findANewFileName(justName, AppSettings.EnvironmentDirectory);
                    }

                    // Only the final file name is recorded, so the list shows the renamed copy;
                    // addToFileListHead strips the extension.
                    fileNames.Add(Path.GetFileName(copyName));
                    File.Copy(filename, copyName);
                }

                this.ViewModel.addToFileListHead(fileNames);
            }
        }

        public bool CanExecuteCommand()
        {
            return true;
        }

        public IRelayCommand Wire(Cannoli.v5_0.Interfaces.ViewModels.IViewModel i_Vm)
        {
            this.ViewModel = i_Vm as MainViewModel;
            return new RelayCommand(ExecuteCommand, CanExecuteCommand);
        }
    }
}
