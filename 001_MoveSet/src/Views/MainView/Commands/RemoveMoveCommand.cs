/*
 * Removes the selected move from the main view's list, keeps a selection next to it and redraws
 * the path. With no selection (-1) nothing happens.
 */
namespace MoveSet.Views.MainView.Commands
{
    using Models;
    using Cannoli.v4_0.Base;
    using Cannoli.Interfaces.ViewModels;
    using Cannoli.v4_0.Commands;

    public class RemoveMoveCommand : IRemoveMoveCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_obj)
        {
            if (ViewModel.SelectedIndex == -1)
            {
                return;
            }

            int saveSelectedIndex = ViewModel.SelectedIndex;

            ViewModel.Moves.RemoveAt(saveSelectedIndex);

            // The selection keeps its index, so the following move becomes selected. Removing
            // index 1 of 4 selects the move that was at 2; removing index 3 of 4 selects the new
            // last index, 2. An emptied list leaves SelectedIndex unset here.
            if (ViewModel.Moves.Count > 0)
            {
                if (saveSelectedIndex <= ViewModel.Moves.Count - 1)
                {
                    // Removed item was not last
                    ViewModel.SelectedIndex = saveSelectedIndex;
                }
                else
                {
                    // Removed item was last
                    ViewModel.SelectedIndex = ViewModel.Moves.Count - 1;
                }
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
