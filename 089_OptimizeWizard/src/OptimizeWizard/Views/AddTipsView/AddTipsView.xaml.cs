/*
 * Builds the add-tips step view from its XAML and tags it with the AddTipsStep id and a localized
 * header, which are the values the workflow container reads through IWorkflowStepView; a supplied
 * view model becomes the DataContext.
 */
using Garrolor.Workflow.Control.Interfaces;
using System.Windows.Controls;
using OptimizeWizard.Core;
using OptimizeWizard.Services;
using System.Windows;
using PcDmisShared.Properties;

namespace OptimizeWizard.Views.AddTipsView
{
    /// <summary>
    /// Interaction logic for AddTipsView.xaml
    /// </summary>
    public partial class AddTipsView : UserControl, IWorkflowStepView
    {
        #region Constructors

        /// <summary>
        /// Field initializers run before the constructor body, so both constructors can copy this
        /// resource text into Header.
        /// </summary>
        private string constHeader = PcDmisShared.Properties.Resources.AddTipsView;

        #region Constructors

        public AddTipsView()
        {
            InitializeComponent();

            Id = Steps.AddTipsStep;
            Header = constHeader;
        }

        public AddTipsView(AddTipsViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();

            Id = Steps.AddTipsStep;
            Header = constHeader;
        }

        #endregion Constructors
        #endregion Constructors

        #region Props

        public object Id { get; set; }
        public string Header { get; set; }
        public bool IsActive { get; set; }

        #endregion Props
    }
}
