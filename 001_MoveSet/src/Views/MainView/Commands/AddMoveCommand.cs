/*
 * Opens the add-move window from the main view. ExecuteCommand disables the main view's add, edit,
 * OK and cancel buttons, then shows the window non-modally with type 0, zeroed coordinates and the
 * main display precision. The window's Closing handler turns the buttons back on. Wire stores the
 * main view model and wraps the command in a RelayCommand.
 */
namespace MoveSet.Views.MainView.Commands
{
    using System;
    using AddMoveView;
    using Cannoli.v4_0.Base;
    using Cannoli.Interfaces.ViewModels;
    using Cannoli.v4_0.Commands;

    public class AddMoveCommand : IAddMoveCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_obj)
        {
            ViewModel.AddMoveButtonEnabled = false;
            ViewModel.EditMoveButtonEnabled = false;
            ViewModel.OkButtonEnabled = false;
            ViewModel.CancelButtonEnabled = false;

            AddMoveView view = new AddMoveView(new AddMoveViewModel(ViewModel.OwnerCommand)
            {
                MainViewModel = ViewModel,
                Type = 0,
                X = 0,
                Y = 0,
                Z = 0,
                DisplayPrecision = ViewModel.DisplayPrecision
            })
            {
                Owner = (System.Windows.Window)ViewModel.MainWindow
            };
            view.Show();
        }

        public bool CanExecuteCommand(object i_obj)
        {
            return true;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;

            return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
        }
    }
}
