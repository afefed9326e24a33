/*
 * A WPF dialog bound to a MainViewModel that edits the Equator mode of its owning command. Each
 * time the dialog becomes visible, it reloads the view model from the command. OK writes the view
 * model back and marks the form accepted. Cancel and the window's close button only hide it, with
 * FormAccepted false. The window is hidden rather than closed, so the single instance created in
 * the command's constructor can be shown again.
 */
using EquatorModeCommand.Views.MainView;
using Cannoli.Interfaces;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using CytaVik.CustomCommands;
using CytaVik.PCDMIS;
using CytaVik.Toolkit.Command.Optional;

namespace EquatorModeCommand.Views.MainView
{
    /// <summary>
    /// Interaction logic for MainView.xaml
    /// </summary>
    public partial class MainView : WPFToolkitForm
    {
        public MainView(MainViewModel viewModal)
        {
            this.DataContext = viewModal;
            // Gives the view model a back reference to this window before the XAML is loaded.
            viewModal.MainWindow = this;

            InitializeComponent();

           
        }

        private void Form_Loaded(object sender, RoutedEventArgs e)
        {
        }

        private void Form_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Cancelling the close keeps this window instance usable, so the command's Dialog can
            // reopen it later.
            e.Cancel = true;
            this.FormAccepted = false;
            this.Hide();
        }

        /// <summary>
        /// Refresh view model when visible.
        /// 
        /// Why IsVisibleChanged not  Visibility ?
        /// https://www.wpftutorial.net/VisibilityAndDesignTime.html
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Form_IsVisibleChanged(object sender, System.Windows.DependencyPropertyChangedEventArgs e)
        {
            var viewModal = (MainViewModel)this.DataContext;
            // Only the change to visible reloads from the command, so hiding the window after OK
            // does not touch the saved values.
            if (this.Visibility == Visibility.Visible)
            {

                viewModal.checkInEditMode();
                viewModal.readFromCommand();
            }
        }

        /// <summary>
        /// saveToCommand runs before Hide, so the toggle index is already stored when the
        /// visibility change fires.
        /// </summary>
        private void OKButton_Click(object sender, RoutedEventArgs e)
        {
            ((MainViewModel)DataContext).saveToCommand();
            this.FormAccepted = true;
            this.Hide();
        }

        private void CancelButton_Click(object sender, RoutedEventArgs e)
        {
            this.FormAccepted = false;
            this.Hide();
        }

    }
}
