using System.Windows;
using System.Windows.Controls;
using SimultaneousToleranceView.Models;
using SimultaneousToleranceView.Services;

namespace SimultaneousToleranceView
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        /// <summary>
        /// The model is stored before InitializeComponent so the DataContext binding to WindowModel
        /// finds it when the XAML loads.
        /// </summary>
        public MainWindowModel WindowModel { get; }
        public MainWindow(MainWindowModel inMainWindowModel)
        {
            WindowModel = inMainWindowModel;
            InitializeComponent();
            // Preselected items are numbered and filtered only once the window is loaded, then the
            // service is marked as loaded.
            Loaded += (inSender, inArgs) => {
                WindowModel.OnLoaded();
                SimultaneousToleranceViewService.Instance.IsLoaded = true;
            };
            Unloaded += (sender, args) => SimultaneousToleranceViewService.Instance.IsLoaded = false;
        }

        /// <summary>
        /// The list keeps its selected items in pick order; the model numbers them in that order.
        /// </summary>
        private void OnTolerancesSelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            WindowModel.TolerancesSelectCommand.Execute(TolerancesList.SelectedItems);
        }
    }
}
