/*
 * Adds a MovePoint move at the current machine position without opening a window. It uses the main
 * display precision and the same insertion rule as the add window, then redraws the path. Wire
 * keeps the main view model for later executions.
 */
namespace MoveSet.Views.MainView.Commands
{
    using Base.MachineAccess;
    using Models;
    using Cannoli.v4_0.Base;
    using Cannoli.Interfaces.ViewModels;
    using Cannoli.v4_0.Commands;
    using CytaVik.CustomCommands;
    using CytaVik.Toolkit.MathTools;

    public class AddReadPosMoveCommand : IAddReadPosMoveCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_obj)
        {
            Point3 currMachinePos = ViewModel.OwnerCommand.readMachinePosition();

            Move move = new Move(MoveTypeEnum.MovePoint, currMachinePos.X, currMachinePos.Y, currMachinePos.Z)
            {
                DisplayPrecision = ViewModel.DisplayPrecision
            };

            // With no selection or an empty list the move is appended and becomes the selection.
            if (ViewModel.SelectedIndex == -1 || ViewModel.Moves.Count == 0)
            {
                ViewModel.Moves.Add(move);
                ViewModel.SelectedIndex = ViewModel.Moves.Count - 1;
            }
            else
            {
                // Otherwise the move goes just after the selection, which then follows it. With 3
                // moves and selection 1, the move lands at 2 and the selection becomes 2.
                ViewModel.Moves.Insert(ViewModel.SelectedIndex + 1, move);
                ViewModel.SelectedIndex = ViewModel.SelectedIndex + 1;
            }

            ViewModel.drawMovePathLine();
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
