using PcDmisViewModels;
using System;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Dialog for selecting & adding commands
    /// </summary>
    public partial class AddCommandView : Window
    {
        /// <summary>
        /// AddCommandView Constructor
        /// </summary>
        public AddCommandView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// AddCommandView Constructor with AddCommandsListViewModel as the parameter
        /// </summary>
        /// <param name="viewModel">AddCommand List View Model</param>
        public AddCommandView(AddCommandsListViewModel viewModel)
        {
            // The DataContext is set before InitializeComponent so that bindings resolve against
            // the view model as soon as they are created.
            DataContext = viewModel;
            InitializeComponent();
            Loaded += new RoutedEventHandler(AddCommand_Loaded);
        }

        /// <summary>
        /// Load AddCommand View and focus to text box
        /// </summary>
        /// <param name="sender">Who called this method</param>
        /// <param name="e">What why this method was called</param>
        private void AddCommand_Loaded(object sender, RoutedEventArgs e)
        {
            // Keyboard focus goes to the search box at Input priority, after loading finishes, and
            // the search box also gets logical focus right away.
            Dispatcher.BeginInvoke(DispatcherPriority.Input, new Action(() => Keyboard.Focus(SearchText)));
            SearchText.Focus();
        }
    }
}
