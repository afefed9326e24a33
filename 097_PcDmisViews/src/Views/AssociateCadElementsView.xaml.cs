/*
 * Code-behind for a WPF window; the parameterised constructor assigns an
 * AssociateCadElementsViewModel as DataContext, while the parameterless one leaves the DataContext
 * unset.
 */
namespace PcDmisViews.Views
{
    using System.Windows;
    using PcDmisViewModels;

    /// <summary>
    /// Interaction logic for the AssociateCadElementsView Window
    /// </summary>
    public partial class AssociateCadElementsView : Window
    {
        public AssociateCadElementsView()
        {
            this.InitializeComponent();
        }

        public AssociateCadElementsView(AssociateCadElementsViewModel viewModel)
        {
            // DataContext is set before InitializeComponent, so bindings created from the XAML
            // find the view model at once.
            this.DataContext = viewModel;

            this.InitializeComponent();
        }
    }
}
