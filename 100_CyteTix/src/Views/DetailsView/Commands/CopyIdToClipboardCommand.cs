/*
 * Copies the text passed as the command parameter to the clipboard. The command is enabled only
 * when the selected item has a Current with a non-empty UID. Wire stores the DetailsViewModel,
 * which also serves as the navigation manager, and returns a RelayCommand bound to these methods.
 */
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using CyteTix.Interfaces;
using System.Windows;

namespace CyteTix.Views.DetailsView.Commands
{
    public class CopyIdToClipboardCommand : IRelayCanExecuteParamCommand<string>, ICopyIdToClipboardCommand
    {
        public INavigationManager NavigationManager { get; set; }

        public DetailsViewModel ViewModel { get; set; }

        #region Constructor

        public CopyIdToClipboardCommand()
        {
        }

        #endregion Constructor

        #region ICopyIdToClipboardCommand

        public void ExecuteCommand(string i_Text)
        {
            Clipboard.SetDataObject(i_Text);
        }

        public bool CanExecuteCommand(string i_Text)
        {
            // A null anywhere in the chain, including an unwired command, disables copying.
            if (NavigationManager?.NavigationService?.SelectedItem?.Current == null) return false;
            return !string.IsNullOrEmpty(NavigationManager?.NavigationService?.SelectedItem.Current.UID);
        }

        #endregion ICopyIdToClipboardCommand

        #region IWireable

        public IRelayCommand<string> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as DetailsViewModel;
            NavigationManager = ViewModel;
            return new RelayCommand<string>(ExecuteCommand, CanExecuteCommand);
        }

        #endregion IWireable
    }
}
