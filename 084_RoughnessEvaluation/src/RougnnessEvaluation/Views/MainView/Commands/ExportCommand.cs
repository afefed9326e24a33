/*
 * Runs the view model's exports: the profile file unless the format is No, then the PDF unless
 * PdfReport is 0. Either, both or neither may run on one click. Wire sets the MainViewModel these
 * methods use.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using RougnnessEvaluation.Library;
using RoughnessEvaluation.Views.MainView;
using System.Windows;

namespace RougnnessEvaluation.Views.MainView.Commands
{
    public class ExportCommand : IExportCommand, IRelayCanExecuteParamCommand<object>
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object parameter)
        {
            if (ViewModel.ProfileExportFormat != Models.Enums.ExportFileFormatEnum.No)
            {
                ViewModel.exportProfileFile();
            }
            if (ViewModel.PdfReport != 0)
            {
                ViewModel.exportPdfFile();
            }
        }

        /// <summary>
        /// Always enabled; the format and PDF checks are made inside ExecuteCommand.
        /// </summary>
        public bool CanExecuteCommand(object parameter)
        {
            return true;
        }

        /// <summary>
        /// An object that is not a MainViewModel leaves ViewModel null.
        /// </summary>
        public IRelayCommand<object> Wire(IViewModel viewModel)
        {
            ViewModel = viewModel as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
