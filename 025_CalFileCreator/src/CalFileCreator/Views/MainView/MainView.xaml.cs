/*
 * Window for MainViewModel. On construction it hands itself to the view model and applies the
 * culture reported by LanguageManager. On Loaded it runs createCALFile and closes on success, or
 * shows the exception text. On Unloaded it cancels any run and closes.
 */
using System;
using System.Windows;
using Cannoli.v5_0.Base.Views;
using CalFileCreator.Services;
using System.Globalization;

namespace CalFileCreator.Views.MainView
{
    /// <summary>
    /// Interaction logic for MainView.xaml
    /// </summary>
    public partial class MainView : WindowViewBase
    {
        public MainView() : base(false)
        {
            InitializeComponent();
            ((MainViewModel)DataContext).MainWindow = this;

            // The culture comes from LanguageManager and is applied before the window is shown, so
            // localized strings load in that language.
            string culture = LanguageManager.Instance.GetPcdmisCulture();

            LanguageManager.Instance.ChangeLanguage(new CultureInfo(culture));
        }


        public override System.Type GetViewModelType() => typeof(MainViewModel); // required to bring in the view model
        private async void WindowViewBase_Loaded(object sender, RoutedEventArgs e)
        {
            var viewModal = (MainViewModel)DataContext;
            try
            {
                
                // A false result leaves the window open so the user can read the status.
                var ret = await viewModal.createCALFile();

                if (ret)
                {
                    Close();
                }
                
                
            }
            catch (Exception exc)
            {
                // Clearing the flag re-enables OK before the error text is shown.
                viewModal.IsCreatingCAL = false;
                viewModal.updateStatusMessage(exc.Message);
            }
        }

        private void WindowViewBase_Unloaded(object sender, RoutedEventArgs e)
        {
            var viewModal = (MainViewModel)DataContext;
            viewModal.EndCreatingTask();
            viewModal.OkClick();

        }
    }
}
