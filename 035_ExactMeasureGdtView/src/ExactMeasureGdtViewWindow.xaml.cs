/*
 * Hosts the GD&T measuring view for the MainWindowModel passed in as data context. The constructor
 * gives the model callbacks for refreshing movability and opening a datum definition dialog. On
 * Loaded it notifies the model and service and applies the model's tolerance and datum states, and
 * Unloaded clears the service flag.
 */
using System.Windows.Media.Animation;
using ExactMeasureGdtView.Views;

namespace ExactMeasureGdtView
{
    using System.Windows;

    public partial class ExactMeasureGdtViewWindow : Window
    {
        #region Fields

        private readonly MainWindowModel _MainWindowModel;

        #endregion

        #region Constructors and Destructors

        public ExactMeasureGdtViewWindow(MainWindowModel i_DataContext)
        {
            _MainWindowModel = i_DataContext;
            // The lambda reads FeatureControl only when invoked, so it works although
            // InitializeComponent creates that control later.
            _MainWindowModel.UpdateCanMove = () => FeatureControl.UpdateCanMove();

            DataContext = i_DataContext;

            // Both line entities share one handler, so a request from either opens a datum
            // definition dialog.
            i_DataContext.Line1XactMeasureEntity.OnDatDef = OnDatDef;
            i_DataContext.Line2XactMeasureEntity.OnDatDef = OnDatDef;

            // Subscribed before InitializeComponent, so it runs ahead of the visual-state handler
            // below.
            Loaded += (sender, e) =>
            {
                i_DataContext.OnLoaded();
                ExactMeasureGdtViewService.Instance.IsLoaded = true;

            };

            InitializeComponent();

            Loaded += (sender, e) =>
            {
                VisualStateManager.GoToState(FeatureControlFrameEditor, i_DataContext.ToleranceState.ToString(), false);
                VisualStateManager.GoToState(FeatureControlFrameEditor, i_DataContext.Segment1DatumState.ToString(), false);
                VisualStateManager.GoToState(FeatureControlFrameEditor, i_DataContext.Segment2DatumState.ToString(), false);
                _MainWindowModel.UpdateCanMove();
            };
            Unloaded += (object sender, RoutedEventArgs args) =>
            {
                ExactMeasureGdtViewService.Instance.IsLoaded = false;
            };
        }

        private void OnDatDef()
        {
            var dialogWindow = new DatumDefinitionWindow(DataContext as MainWindowModel);
            dialogWindow.Owner = this;
            dialogWindow.Closed += (i_O, i_Args) =>
            {
                _MainWindowModel.IsDatumDefinitionWindowOpen = false;
            };
            // Set before Show and cleared on Closed, so the flag is true only while the non-modal
            // dialog is open.
            _MainWindowModel.IsDatumDefinitionWindowOpen = true;
            dialogWindow.Show();
        }
        #endregion
    }
}
