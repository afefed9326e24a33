/*
 * The view for the optimizing step of the workflow. Both constructors load the XAML and label the
 * step with the OptimizingStep id and a header text from the shared resources. The second
 * constructor also sets the given view model as DataContext first, so the bindings see it while
 * loading.
 */
using Garrolor.Workflow.Control.Interfaces;
using OptimizeWizard.Core;
using System.Windows.Controls;

namespace OptimizeWizard.Views.OptimizingView
{
    /// <summary>
    /// Interaction logic for OptimizingView.xaml
    /// </summary>
    public partial class OptimizingView : IWorkflowStepView
    {
        #region properties
        /// <summary>
        /// Read from the shared resources each time a view is created.
        /// </summary>
        private string constHeader = PcDmisShared.Properties.Resources.OptimizingView;
        #endregion properties

        #region Constructors

        public OptimizingView()
        {
            InitializeComponent();
            // The workflow container uses Id to tell the steps apart, and this view's key is
            // Steps.OptimizingStep.
            Id = Steps.OptimizingStep;
            Header = constHeader;
        }

        public OptimizingView(OptimizingViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
            Id = Steps.OptimizingStep;
            Header = constHeader;
        }

        #endregion Constructors

        #region Properties

        /// <summary>
        /// A value that specifies which step to view
        /// </summary>
        public object Id { get; set; }
        /// <summary>
        /// The UI.Header of the Workflow.UI.Master page.
        /// </summary>
        public string Header { get; set; }

        #region IsActive

        /// <summary>
        /// A plain auto-property: setting it raises no notification and drives nothing in this
        /// class.
        /// </summary>
        public bool IsActive { get; set; }

        #endregion IsActive

        #endregion Properties
    }
}
