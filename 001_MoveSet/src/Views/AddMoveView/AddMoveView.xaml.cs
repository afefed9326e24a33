/*
 * Code-behind for the non-modal window that adds moves to the main view model's list. On load it
 * registers itself on the owning MainView. On closing it re-enables the four main-view buttons and
 * unregisters. The Add button builds a Move from the view model, inserts it after the selection
 * and redraws the path, and the window stays open for further adds.
 */
namespace MoveSet.Views.AddMoveView
{
    using System;
    using System.ComponentModel;
    using System.Globalization;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Data;
    using Models;

    /// <summary>
    /// Interaction logic for AddMoveView.xaml
    /// </summary>
    public partial class AddMoveView : Window
    {
        public AddMoveView()
        {
            this.InitializeComponent();
        }

        public AddMoveView(AddMoveViewModel viewModel)
        {
            // DataContext is set before InitializeComponent, so the bindings created while loading
            // the XAML already find the view model.
            this.DataContext = viewModel;
            this.InitializeComponent();
        }

        /// <summary>
        /// Casts Owner to MainView, so the window must be shown with a MainView owner.
        /// Window_Closing clears the registration again.
        /// </summary>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            (this.Owner as MainView.MainView).AddMoveView = this;
        }

        private void Window_Closing(object sender, CancelEventArgs e)
        {
            MainView.MainViewModel mainViewModel = (this.DataContext as AddMoveViewModel).MainViewModel;
            mainViewModel.AddMoveButtonEnabled = true;
            mainViewModel.EditMoveButtonEnabled = true;
            mainViewModel.OkButtonEnabled = true;
            mainViewModel.CancelButtonEnabled = true;

            (this.Owner as MainView.MainView).AddMoveView = null;
        }

        private void ButtonAdd_Click(object sender, RoutedEventArgs e)
        {
            AddMoveViewModel viewModel = this.DataContext as AddMoveViewModel;
            MainView.MainViewModel mainViewModel = viewModel.MainViewModel;

            Move move = new Move((MoveTypeEnum)viewModel.Type, viewModel.X, viewModel.Y, viewModel.Z)
            {
                DisplayPrecision = viewModel.DisplayPrecision
            };

            // With no selection or an empty list the move is appended and becomes the selection.
            // Otherwise it goes in just after the selected move.
            if (mainViewModel.SelectedIndex == -1 || mainViewModel.Moves.Count == 0)
            {
                mainViewModel.Moves.Add(move);
                mainViewModel.SelectedIndex = mainViewModel.Moves.Count - 1;
            }
            else
            {
                // Consecutive adds keep their order. With selection 2 the move goes to 3 and the
                // selection becomes 3, so the next add lands at 4.
                mainViewModel.Moves.Insert(mainViewModel.SelectedIndex + 1, move);
                mainViewModel.SelectedIndex = mainViewModel.SelectedIndex + 1;
            }

            mainViewModel.drawMovePathLine();
        }

        private void ButtonClose_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void ButtonReadPos_OnClick(object sender, RoutedEventArgs e)
        {
            CytaVik.Toolkit.MathTools.Point3 point =
                (this.DataContext as AddMoveViewModel).MainViewModel.OwnerCommand.readMachinePosition();

            // Text is written in invariant culture and pushed through the box's multi-binding with
            // UpdateSource into the view model. A box without a multi-binding keeps only the text.
            this.XTextBox.Text = point.X.ToString(CultureInfo.InvariantCulture);
            MultiBindingExpression bindingExpressionX = BindingOperations.GetMultiBindingExpression(this.XTextBox,
                TextBox.TextProperty);
            bindingExpressionX?.UpdateSource();

            this.YTextBox.Text = point.Y.ToString(CultureInfo.InvariantCulture);
            MultiBindingExpression bindingExpressionY = BindingOperations.GetMultiBindingExpression(this.YTextBox,
                TextBox.TextProperty);
            bindingExpressionY?.UpdateSource();

            this.ZTextBox.Text = point.Z.ToString(CultureInfo.InvariantCulture);
            MultiBindingExpression bindingExpressionZ = BindingOperations.GetMultiBindingExpression(this.ZTextBox,
                TextBox.TextProperty);
            bindingExpressionZ?.UpdateSource();
        }
    }
}
