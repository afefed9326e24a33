namespace MoveSet.Views.MainView.Commands
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using Models;
    using Cannoli.v4_0.Base;
    using Cannoli.Interfaces.ViewModels;
    using Cannoli.v4_0.Commands;

    public class ReverseMovesCommand : IReverseMovesCommand
    {
        public MainViewModel ViewModel { get; set; }

        /// <summary>
        /// Reverse order of moves
        /// </summary>
        public void ExecuteCommand(object i_obj)
        {
            // A new collection replaces the old one instead of reordering in place, so bindings
            // see a single change to the Moves property.
            int saveSelectedIndex = ViewModel.SelectedIndex;

            List<Move> moves = ViewModel.Moves.ToList();
            moves.Reverse();

            ViewModel.Moves = moves.ToObservableCollection();
            // The selection is mirrored to the same move. Example: index 1 of 5 becomes 3. If
            // nothing was selected (-1), nothing stays selected.
            ViewModel.SelectedIndex = saveSelectedIndex < 0 ? -1 : ViewModel.Moves.Count - 1 - saveSelectedIndex;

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
