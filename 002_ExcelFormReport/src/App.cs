using System.Windows;

namespace ExcelFormReport
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : Application
    {
        /// <summary>
        /// The start-up window comes from StartupUri in App.xaml, so the constructor only chains to
        /// the base class.
        /// </summary>
        public App() : base()
        {
        }
    }
}
