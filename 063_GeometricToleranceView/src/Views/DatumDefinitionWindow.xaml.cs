#region USINGS

using System.Windows;
using DimensionSharedViews.Models;

#endregion

namespace GeometricToleranceView.Views
{
    /// <summary>
    /// Interaction logic for DatumDefinitionWindow.xaml
    /// </summary>
    public partial class DatumDefinitionWindow
    {
        #region PROPERTIES
        public DatumDefinitionViewModel DatumDefinitionViewModel { get; }
        #endregion
        #region COSNTRUCTORS

        /// <summary>
        /// Constructor to create instance of DatumDefinitionWindow / Starting point of Datum Definition  
        /// </summary>
        /// <param name="i_DataContext">View-model instance is passed to the window</param>
        public DatumDefinitionWindow(DatumDefinitionViewModel i_DataContext)
        {
            DatumDefinitionViewModel = i_DataContext;
            // The property is set before InitializeComponent so bindings created while loading the
            // XAML can already read it.
            InitializeComponent();
            Loaded += (i_Sender, i_Args) =>
            {
                // Runs on every load, so earlier datum feature selections are cleared each time
                // the window opens; the notification is raised first.
                GeometricToleranceViewService.Instance.OnDatdefWindowLoaded?.Invoke();
                GeometricToleranceViewService.Instance.DatumFeatureListPopulationService.ClearSelections();
            };
            Unloaded += (inSender, inArgs) =>
            {
                // The service is notified once the window is unloaded; no selections are cleared
                // here.
                GeometricToleranceViewService.Instance.OnDatdefWindowUnLoaded?.Invoke();
            };
        }
        #endregion
    }
}
