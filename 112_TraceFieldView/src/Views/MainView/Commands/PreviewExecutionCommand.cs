/*
 * Command that opens a PreviewWindow modally, owned by the main window. Wire stores the view model
 * and returns a RelayCommand that is always enabled.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Windows;
using TraceFieldView.Validation;

namespace TraceFieldView.Views.MainView.Commands
{
	/// <summary>
	/// Interaction logic for PreviewExecutionCommand.
	/// </summary>
	public class PreviewExecutionCommand : IPreviewExecutionCommand
	{
		/// <summary>
		/// Interaction logic for ViewModel.
		/// </summary>
		public MainViewModel ViewModel { get; set; }

		public void ExecuteCommand()
		{
			ViewModel.PreviewWindow = new PreviewWindow.PreviewWindow();
			ViewModel.PreviewWindow.Owner = (Window)ViewModel.MainWindow;
			// Blocks until the preview closes; the window object stays on the view model
			// afterwards.
			ViewModel.PreviewWindow.ShowDialog();
		}
        public bool CanExecuteCommand() { return true; }

        public IRelayCommand Wire(IViewModel i_Vm)
        {
            // Wire must receive a MainViewModel; any other type leaves ViewModel null, and
            // ExecuteCommand then fails.
            ViewModel = (object)i_Vm as MainViewModel;
            return new RelayCommand(ExecuteCommand, CanExecuteCommand);
        }
    }
}
