/*
 * Code-behind for the modal dialog that edits one move. OK sets DialogResult to true, which
 * EditMoveCommand takes as the signal to copy the dialog's values into the selected move. Closing
 * any other way leaves the move unchanged. Read position fills X, Y and Z from the machine
 * position.
 */
namespace MoveSet.Views.EditMoveView
{
    using System.ComponentModel;
    using System.Globalization;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Data;

    /// <summary>
    /// Interaction logic for EditMoveView.xaml
    /// </summary>
    public partial class EditMoveView : Window
    {
        public EditMoveView()
        {
            this.InitializeComponent();
        }

        public EditMoveView(EditMoveViewModel viewModel)
        {
            // DataContext is set before InitializeComponent, so the XAML bindings find the view
            // model as they are created.
            this.DataContext = viewModel;
            this.InitializeComponent();
        }

        private void Window_Closing(object sender, CancelEventArgs e)
        {
        }

        private void ButtonOK_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = true;
            Close();
        }

        private void ButtonReadPos_OnClick(object sender, RoutedEventArgs e)
        {
            CytaVik.Toolkit.MathTools.Point3 point =
                (this.DataContext as EditMoveViewModel).MainViewModel.OwnerCommand.readMachinePosition();

            // As in the add window, the invariant-culture text is pushed back through each box's
            // multi-binding with UpdateSource. A box without a multi-binding keeps only the text.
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
