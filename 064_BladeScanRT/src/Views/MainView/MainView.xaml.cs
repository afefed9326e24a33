/*
 * Builds the blade scan window around its view model and drives its show and hide cycle. The
 * window is never destroyed by closing; closing is turned into a hide, and each time it becomes
 * visible the view model is reloaded from the owner command, the list of existing command IDs is
 * refreshed for ID validation, mediator messages are registered and the color theme is applied.
 * Hiding unregisters the messages, and owned windows follow the main window's visibility.
 */
using System;
using System.Windows;
using System.Linq;
using BladeScanRT.Services;
using PcDmisViews;
using CytaVik.Toolkit.Logging;
using CytaVik.Toolkit.Command.Optional;
using BladeScanRT.Behaviors;

namespace BladeScanRT.Views.MainView
{
    /// <summary>
    /// Interaction logic for MainView.xaml
    /// </summary>
    public partial class MainView : WPFToolkitForm
    {
        public MainView(MainViewModel viewModal)
        {
            // DataContext and the back-reference are set before InitializeComponent so bindings
            // created while loading the XAML already find the view model.
            DataContext = viewModal;
            viewModal.MainWindow = this;
            InitializeComponent();
        }

        //Event that occurs when form is loaded
        private void Form_Loaded(object sender, RoutedEventArgs e)
        {
        }

        //Event that occurs at form closing time
        private void Form_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Cancelling the close keeps the instance alive; the shared closing routine hides it
            // instead.
            e.Cancel = true;
            MainViewModel viewModel = (MainViewModel)DataContext;
            if (viewModel.IsEdit)
            {
                viewModel.OwnerCommand.Draw();
            }
            actionsAtFormClosingTime(viewModel.OwnerCommand, false);
        }

        //Event that occurs at is visible changed time
        private void Form_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            MainViewModel viewModel = (MainViewModel)DataContext;
            if (Visibility == Visibility.Visible)
            {
                viewModel.OwnerCommand.getAlignmentsFromPartProgram();
                CadDrawService.ClearDraw(viewModel.OwnerCommand);
                // Edit mode is checked before reading the owner command's data, and the panels are
                // rebound before the selected index is set up.
                viewModel.checkInEditMode();
                viewModel.readFromOwnerCommand();
                updateTextBoxesDataContext(viewModel.BladeSectionDataList.Count <= 0);
                viewModel.setupSelectedSectionIndex();
                // Clearing before AddRange keeps IDs from an earlier showing from piling up in the
                // list that MainViewModelValidationRule checks for uniqueness.
                viewModel.ExistingCommmandsId.Clear();
                viewModel.ExistingCommmandsId.AddRange(viewModel.OwnerCommand.CommandManager
                    .PartProgramManager.GetAllCommandsID(viewModel.OwnerCommand.ID));
                // Registration here pairs with the unregistration when hidden, so messages are
                // only handled while the form is visible.
                viewModel.registerMediatorMessages();
                applyColorTheme(viewModel.isDarkTheme());
            }
            else
            {
                viewModel.unregisterMediatorMessages();
            }

            // Owned windows are shown or hidden together with this one so no dialog is left
            // floating over a hidden form.
            foreach (var window in OwnedWindows)
            {
                if (Visibility == Visibility.Visible)
                {
                    ((Window)window).Show();
                }
                else
                {
                    ((Window)window).Hide();
                }
            }
        }

        //Apply the coloring theme
        private void applyColorTheme(bool darkTheme)
        {
            // The color dictionary is merged before the two style dictionaries; in WPF a later
            // merged dictionary wins on duplicate keys.
            if (darkTheme)
            {
                Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary() { Source = new Uri("pack://application:,,,/PcDmisViews;component/Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute) });
            }
            else
            {
                Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary() { Source = new Uri("pack://application:,,,/PcDmisViews;component/Resources/LightColors.xaml", UriKind.RelativeOrAbsolute) });
            }
            Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary() { Source = new Uri("pack://application:,,,/PcDmisViews;component/Resources/CannoliControlStyles.xaml", UriKind.RelativeOrAbsolute) });
            Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary() { Source = new Uri("pack://application:,,,/PcDmisViews;component/Resources/CannoliBorderlessWindowStyle.xaml", UriKind.RelativeOrAbsolute) });
        }
    }
}
