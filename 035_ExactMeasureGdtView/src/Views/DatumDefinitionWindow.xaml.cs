using System.Windows;

namespace ExactMeasureGdtView.Views
{
    /// <summary>
    /// This class displays a DatumDefinitionWindow in order to define a Datum in a tolerance
    /// modification.
    /// </summary>
    public partial class DatumDefinitionWindow : Window
    {
        /// <summary>
        /// This constructor creates a new DatumDefinitionWindow.
        /// </summary>
        /// <param name="i_DataContext">Datacontext for the main window.</param>
        public DatumDefinitionWindow(MainWindowModel i_DataContext)
        {
            // This is set before InitializeComponent so that bindings made while loading the XAML
            // can already see it.
            DatumDefinitionViewModel = i_DataContext.DatumDefinitionViewModel;

            InitializeComponent();

            Loaded += ((i_Sender, i_Args) =>
            {
                // The service is notified once the window has been laid out and loaded.
                ExactMeasureGdtViewService.Instance.OnDatdefWindowLoaded?.Invoke();
            });
        }

        /// <summary>
        /// This property defines the data context to be used.
        /// </summary>
        public DimensionSharedViews.Models.DatumDefinitionViewModel DatumDefinitionViewModel { get; }
    }
}
