using System.Windows;

namespace StatisticsQdasOnView.Views.MainView
{
    /// <summary>
    /// The Q-DAS output settings dialog over its view model (OK signals the host, which closes it).
    /// </summary>
    public partial class MainView : Window
    {
        public MainView(MainViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }
    }
}
