/*
 * Edits the selected move through a modal dialog whose view model is filled from that move. Only
 * when the dialog returns true are the type, coordinates and precision written back onto the same
 * Move object, followed by a redraw of the path. A false or null result changes nothing.
 */
namespace MoveSet.Views.MainView.Commands
{
    using System;
    using EditMoveView;
    using Models;
    using Cannoli.v4_0.Base;
    using Cannoli.Interfaces.ViewModels;
    using Cannoli.v4_0.Commands;

    public class EditMoveCommand : IEditMoveCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_obj)
        {
            // CanExecuteCommand always returns true, so a missing or out-of-range selection
            // is ignored here.
            if (ViewModel.SelectedIndex < 0 || ViewModel.SelectedIndex >= ViewModel.Moves.Count)
            {
                return;
            }

            // oldMove is a reference taken from the list, so the later assignments change the
            // listed move in place rather than replacing it.
            Move oldMove = ViewModel.Moves[ViewModel.SelectedIndex];

            EditMoveViewModel editMoveViewModel = new EditMoveViewModel(ViewModel.OwnerCommand)
            {
                MainViewModel = ViewModel,
                Type = (int)oldMove.Type,
                X = oldMove.X,
                Y = oldMove.Y,
                Z = oldMove.Z,
                DisplayPrecision = ViewModel.DisplayPrecision
            };

            EditMoveView view = new EditMoveView(editMoveViewModel)
            {
                Owner = (System.Windows.Window)ViewModel.MainWindow
            };

            bool? result = view.ShowDialog();
            if (result == true)
            {
                int saveSelectedIndex = ViewModel.SelectedIndex;

                oldMove.Type = (MoveTypeEnum)editMoveViewModel.Type;
                oldMove.X = editMoveViewModel.X;
                oldMove.Y = editMoveViewModel.Y;
                oldMove.Z = editMoveViewModel.Z;
                oldMove.DisplayPrecision = editMoveViewModel.DisplayPrecision;

                // Assigns the selection saved before the field updates again, before the path is
                // redrawn.
                ViewModel.SelectedIndex = saveSelectedIndex;

                ViewModel.drawMovePathLine();
            }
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
