/*
 * Code-behind for the main dialog. It binds a MainViewModel, gives that view model this window,
 * and drives it through showing, accepting and cancelling. Each time the window becomes visible,
 * the view model reloads from its owning command, that command's drawing is cleared, and the list
 * of command IDs is refreshed. OK validates, updates measured values, saves to the command,
 * redraws, and hides the window with FormAccepted true. Close and the title-bar close hide it with
 * FormAccepted false and redraw only in edit mode. Closing is always cancelled in favour of
 * hiding, so the same instance is reused.
 */
namespace ConstructedRoughnessScan.Views.MainView
{
    using System;
    using System.Linq;
    using System.Windows;
    using Telerik.Windows.Controls;
    using CytaVik.Toolkit.Command.Optional;

	/// <summary>
	/// View for MainView.
	/// </summary>
	public partial class MainView : WPFToolkitForm
    {
        /// <summary>
        /// DataContext is set before InitializeComponent, so the bindings it creates resolve
        /// against the view model at once.
        /// </summary>
        public MainView(MainViewModel viewModal)
        {
            this.DataContext = viewModal;

            viewModal.MainWindow = this;

            this.InitializeComponent();
        }

        private void Form_Loaded(object sender, RoutedEventArgs e)
        {
            this.initializeMultiColumnComboBox();
        }

        private void Form_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {            
            // Cancelling keeps the window object alive so it can be shown again; the same steps as
            // Close_Click follow.
            e.Cancel = true;

            var viewModel = (MainViewModel)this.DataContext;

            if (viewModel.IsEdit)
            {
                // In edit mode this restores the drawing that was cleared when the dialog was
                // shown.
                viewModel.OwnerCommand.Draw();
            }

            this.FormAccepted = false;

            this.Hide();
        }

        private void Form_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            var viewModel = (MainViewModel)this.DataContext;

            if (this.Visibility == Visibility.Visible)
            {
                // Runs on every showing, not just the first, so the dialog reflects the command's
                // current state each time.
                viewModel.CheckInEditMode();

                viewModel.readFromCommand();

                // The owning command's drawing stays cleared while the dialog is open; OK always
                // redraws it, while Close and closing redraw it only in edit mode.
                var drawManager = new Models.DrawManager(viewModel.OwnerCommand);

                drawManager.clearDraw();

                // The list is cleared before AddRange, so IDs from an earlier showing do not build
                // up.
                viewModel.ExistingCommmandsId.Clear();
                viewModel.ExistingCommmandsId.AddRange(viewModel.OwnerCommand.CommandManager.PartProgramManager.GetAllCommandsID(viewModel.OwnerCommand.ID));
            }           
        }

        private void OK_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                var viewModel = (MainViewModel)this.DataContext;

                // A failed check only returns, so the dialog stays open and FormAccepted is
                // unchanged.
                if (!viewModel.verifyScanData())
                {
                    return;
                }
                
                // Runs before saveToCommand, so the updated values are in place when the command
                // is saved.
                viewModel.updateMeasuredValues();

                viewModel.saveToCommand();

                viewModel.OwnerCommand.Draw();

                this.FormAccepted = true;

                this.Hide();
            }
            catch(Exception ex)
            {
                // Any exception is shown as a message and the dialog stays open; steps that
                // already ran, such as saveToCommand, are not undone.
                MessageBox.Show(ex.Message, Properties.Resources.ConstructedRoughnessScanCommandDescription, MessageBoxButton.OK, MessageBoxImage.Information);
            }
        }

        private void Close_Click(object sender, RoutedEventArgs e)
        {
            var viewModel = (MainViewModel)this.DataContext;

            if (viewModel.IsEdit)
            {
                viewModel.OwnerCommand.Draw();
            }

            this.FormAccepted = false;

            this.Hide();
        }

        private void initializeMultiColumnComboBox()
        {
            StyleManager.SetTheme(RadMultiColumnComboBoxStandard, new SummerTheme());

            var viewModel = (MainViewModel)this.DataContext;

            var gridViewItemsSourceProvider = RadMultiColumnComboBoxStandard.ItemsSourceProvider as Telerik.Windows.Controls.MultiColumnComboBox.GridViewItemsSourceProvider;

            if (gridViewItemsSourceProvider != null)
            {
                // Headers follow the unit system. With IsInUnitInch, Rt/Rz, Ra, RSm, λs and point
                // distance show µin, and λc, Ln and Lt show inches. Otherwise Rt/Rz, Ra, λs and
                // point distance show microns, and RSm, λc, Ln and Lt show mm. The indexes 0 to 7
                // must match the grid's column order. This runs only on Loaded, so a later unit
                // change does not update the headers.
                gridViewItemsSourceProvider.Columns[0].Header = "Rt, Rz " + (viewModel.IsInUnitInch ? $"({Properties.Resources.UnitMicroInch})" : $"({Properties.Resources.UnitMicron})");
                gridViewItemsSourceProvider.Columns[1].Header = "Ra " + (viewModel.IsInUnitInch ? $"({Properties.Resources.UnitMicroInch})" : $"({Properties.Resources.UnitMicron})");
                gridViewItemsSourceProvider.Columns[2].Header = "RSm " + (viewModel.IsInUnitInch ? $"({Properties.Resources.UnitMicroInch})" : $"({Properties.Resources.UnitMm})");
                gridViewItemsSourceProvider.Columns[3].Header = "λc " + (viewModel.IsInUnitInch ? $"({Properties.Resources.UnitInch})" : $"({Properties.Resources.UnitMm})");
                gridViewItemsSourceProvider.Columns[4].Header = "λs " + (viewModel.IsInUnitInch ? $"({Properties.Resources.UnitMicroInch})" : $"({Properties.Resources.UnitMicron})");
                gridViewItemsSourceProvider.Columns[5].Header = "Ln " + (viewModel.IsInUnitInch ? $"({Properties.Resources.UnitInch})" : $"({Properties.Resources.UnitMm})");
                gridViewItemsSourceProvider.Columns[6].Header = "Lt " + (viewModel.IsInUnitInch ? $"({Properties.Resources.UnitInch})" : $"({Properties.Resources.UnitMm})");
                gridViewItemsSourceProvider.Columns[7].Header = $"{Properties.Resources.PointDistance} " + (viewModel.IsInUnitInch ? $"({Properties.Resources.UnitMicroInch})" : $"({Properties.Resources.UnitMicron})");
            }
        }

        private void RadMultiColumnComboBoxStandard_SelectionChanged(object sender, SelectionChangeEventArgs e)
        {
            // Reacts only when exactly one item was added. The work is queued on the dispatcher so
            // it runs after the current selection handling, then clears the typed text and closes
            // the drop-down.
            if (e.AddedItems != null && e.AddedItems.Count == 1)
            {
                this.Dispatcher.BeginInvoke(new Action(() => 
                {
                    if(sender is RadMultiColumnComboBox comboBox)
                    {
                        // First() throws InvalidOperationException if the combo box has no
                        // RadWatermarkTextBox child.
                        var textBox = (System.Windows.Controls.TextBox)comboBox.ChildrenOfType<RadWatermarkTextBox>().First();

                        textBox.Text = string.Empty;
                        comboBox.CloseDropDown();
                    }                    
                }));
            }
        }
    }
}
