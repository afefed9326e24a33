/*
 * Peek window that, once loaded, moves its view model's top position up by half of its rendered
 * height, centring the window vertically on the earlier top.
 */
using PcDmisViewModels;
using System;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for PeekWindow.xaml
    /// </summary>
    public partial class PeekWindowView
    {
        public PeekWindowView()
        {
            InitializeComponent();
        }

        public PeekWindowView(PeekWindowViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }

        private void Window_Loaded(object sender, EventArgs e)
        {
            PeekWindowView currWindow = sender as PeekWindowView;
            if (currWindow == null)
            {
                return;
            }

            PeekWindowViewModel viewModel = currWindow.DataContext as PeekWindowViewModel;
            if (viewModel == null)
            {
                return;
            }

            // ActualHeight is known only after layout, hence the Loaded handler; a top of 500 and
            // a height of 301 give (int)150.5 = 150 and a new top of 350.
            viewModel.TopPosition = viewModel.TopPosition - (int)(currWindow.ActualHeight / 2);
        }
    }
}
