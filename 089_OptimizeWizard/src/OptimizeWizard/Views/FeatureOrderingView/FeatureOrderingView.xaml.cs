/*
 * Builds the feature-ordering step view and tags it with the FeatureOrderingStep id and a
 * localized header. It forwards the sort-within-group button to the shared OptimizeWizardService
 * event and handles mouse-wheel scrolling itself.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Garrolor.Workflow.Control.Interfaces;
using OptimizeWizard.Core;
using OptimizeWizard.Services;
using PcDmisShared.Properties;

namespace OptimizeWizard.Views.FeatureOrderingView
{
    /// <summary>
    /// Interaction logic for FeatureOrderingView.xaml
    /// </summary>
    public partial class FeatureOrderingView : UserControl, IWorkflowStepView
    {
        #region Constructors

        private string constHeader = PcDmisShared.Properties.Resources.FeatureOrderingView;

        public FeatureOrderingView()
        {
            // Without an injected view model the view creates its own, so the XAML bindings have a
            // DataContext in this constructor too.
            DataContext = new FeatureOrderingViewModel();
            InitializeComponent();

            Id = Steps.FeatureOrderingStep;
            Header = constHeader;
        }

        public FeatureOrderingView(FeatureOrderingViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();

            Id = Steps.FeatureOrderingStep;
            Header = constHeader;
        }

        #endregion Constructors

        #region Props

        public object Id { get; set; }
        public string Header { get; set; }
        public bool IsActive { get; set; }

        #endregion Props

        #region btn event

        private void SortWithinGroupButtonClicked(object sender, RoutedEventArgs e)
        {
            // Nothing happens when no handler is subscribed to the service event.
            if (OptimizeWizardService.Instance.SortWithinGroupEvent != null)
            {
                OptimizeWizardService.Instance.SortWithinGroupEvent.Invoke();
            }
        }

        #endregion btn event

        private void ScrollViewer_PreviewMouseWheel(object sender, MouseWheelEventArgs e)
        {
            ScrollViewer scrollViewer = (ScrollViewer)sender;
            // Delta is positive for wheel-up, so subtracting it scrolls up: an offset of 300 with
            // a Delta of 120 becomes 180.
            scrollViewer.ScrollToVerticalOffset(scrollViewer.VerticalOffset - e.Delta);
            // Marking the preview event handled keeps child controls from also consuming the
            // wheel.
            e.Handled = true;
        }
    }
}
