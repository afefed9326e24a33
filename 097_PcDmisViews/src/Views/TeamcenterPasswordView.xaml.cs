/*
 * Code-behind for a password view. When a lost-focus event reaches the handler from a PasswordBox,
 * its Password is copied into the TeamcenterPasswordViewModel's PassWord.
 */
using System.Windows;
using System.Windows.Controls;
using PcDmisViewModels;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for TeamcenterLogin.xaml
    /// </summary>
    public partial class TeamcenterPasswordView
    {
        public TeamcenterPasswordView()
        {
            InitializeComponent();
        }

        public TeamcenterPasswordView(TeamcenterPasswordViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }

        //https://stackoverflow.com/questions/38970358/passwordbox-value-not-updating-my-viewmodel
        private void lostTheFocus(object sender, RoutedEventArgs e)
        {
            if (DataContext is TeamcenterPasswordViewModel vmbase)
            {
                // The exact type comparison skips a control derived from PasswordBox, and events
                // from any other source change nothing.
                if (e.Source.GetType() == typeof(PasswordBox))
                {
                    var item = e.Source as PasswordBox;
                    vmbase.PassWord = item.Password;
                }
            }
        }
    }
}
