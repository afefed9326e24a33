/*
 * Builds the calibrate-tips step view and tags it with the CalibrateTips id and a fixed English
 * header for the workflow container. It also exposes a Position dependency property that can be
 * bound or styled.
 */
using System.Windows;
using System.Windows.Controls;
using Cannoli.UniversalSettings;
using Garrolor.Workflow.Control.Enums;
using Garrolor.Workflow.Control.Interfaces;
using OptimizeWizard.Core;
using PcDmisShared.Properties;

namespace OptimizeWizard.Views.CalibrateTipsView
{
    /// <summary>
    /// Interaction logic for CalibrateTipsView.xaml
    /// </summary>
    public partial class CalibrateTipsView : UserControl, IWorkflowStepView
    {
        #region Constructors

        public CalibrateTipsView()
        {
            InitializeComponent();

            Id = Steps.CalibrateTips;
            Header = "Calibrate Tips";
        }

        public CalibrateTipsView(CalibrateTipsViewModel viewModel)
        {
            // The view model is assigned before InitializeComponent so the bindings declared in
            // the XAML see it from the start.
            DataContext = viewModel;
            InitializeComponent();

            Id = Steps.CalibrateTips;
            Header = "Calibrate Tips";
        }

        #endregion Constructors

        #region Props

        public object Id { get; set; }
        public string Header { get; set; }
        public bool IsActive { get; set; }

        public StepViewPosition Position
        {
            get => (StepViewPosition)GetValue(PositionProperty);
            set => SetValue(PositionProperty, value);
        }

        /// <summary>
        /// Unlike Id and Header, this is a dependency property and so supports binding; a view that
        /// never sets it reports Bottom.
        /// </summary>
        public static readonly DependencyProperty PositionProperty = DependencyProperty.Register(
            "Position", typeof(StepViewPosition), typeof(CalibrateTipsView), new PropertyMetadata(StepViewPosition.Bottom));

        #endregion Props
    }
}
