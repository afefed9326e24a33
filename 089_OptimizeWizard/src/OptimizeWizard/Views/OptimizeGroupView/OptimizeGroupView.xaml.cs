/*
 * A dialog window for choosing group states. On closing, it tells the service that its window
 * reference is gone and, if OK was chosen, applies the choices through the view model's DoWhenOk.
 */
using PcDmisShared.Commands;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using OptimizeWizard.Core;
using OptimizeWizard.Services;

namespace OptimizeWizard.Views.OptimizeGroupView
{
    /// <summary>
    /// Interaction logic for OptimizeGroupView.xaml
    /// </summary>
    public partial class OptimizeGroupView : Window
    {
        #region Constructors

        public OptimizeGroupView()
        {
            InitializeComponent();
            Closing += OptimizeGroupView_Closing;
        }
        public OptimizeGroupView(OptimizeGroupViewModel viewModel)
        {
            // DataContext is assigned before InitializeComponent so the XAML bindings find the
            // view model as they are created.
            DataContext = viewModel;
            InitializeComponent();
            Closing += OptimizeGroupView_Closing;
        }

        #endregion Constructors

        private void OptimizeGroupView_Closing(object sender, CancelEventArgs e)
        {
            OptimizeGroupViewModel viewModel = (DataContext as OptimizeGroupViewModel);
            OptimizeWizardService.Instance.NullifyOptimizeGroupWindow();
            // A close that doesn't go through the OK command leaves OkClicked at its last value,
            // false at first, so nothing is applied.
            if (viewModel.OkClicked)
            {
                viewModel.DoWhenOk();
            }
        }
    }
}
