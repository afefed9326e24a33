/*
 * Code-behind for the move-set editing window. Closing is turned into hiding, so the same window
 * and view model are reused. Each time the window is shown, it reloads the moves from the owning
 * command and redraws the path. OK saves back to the command, while Cancel and Close only redraw
 * the command in edit mode. The move list supports drag-and-drop reordering. A border line marks
 * the drop position during the drag. The list is reordered in MouseMove once DragDrop.DoDragDrop
 * returns Move.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command.Optional;

namespace MoveSet.Views.MainView
{
    public partial class MainView : WPFToolkitForm
    {
        /// <summary>
        /// One shared converter is used to parse the drop-line colour.
        /// </summary>
        private static readonly BrushConverter InnerConverter = new BrushConverter();

        public AddMoveView.AddMoveView AddMoveView;
        /// <summary>
        /// originalRow is the last row given a drop-line border; it is reset on the next drag-over
        /// or on drop.
        /// </summary>
        private ListBoxItem originalRow;
        /// <summary>
        /// targetItem is set by the Drop handler and read by MouseMove after DoDragDrop returns.
        /// </summary>
        private Models.Move targetItem;
        /// <summary>
        /// originalSelectedItemIndex is the row index where the left-button drag began, or -1
        /// before any drag.
        /// </summary>
        private int originalSelectedItemIndex = -1;

        public MainView(MainViewModel viewModal)
        {
            // DataContext and the back-reference are set before InitializeComponent, so bindings
            // created by the XAML find the view model at once.
            DataContext = viewModal;
            viewModal.MainWindow = this;
            InitializeComponent();
        }

        private void Form_Loaded(object sender, RoutedEventArgs e)
        {
        }

        private void Form_Closing(object sender, CancelEventArgs e)
        {
            // The close is always cancelled and the window hidden instead, which keeps this
            // instance and its view model for the next opening.
            e.Cancel = true;

            var vm = (MainViewModel)DataContext;

            if (vm.IsEdit)
            {
                vm.OwnerCommand.Draw();
            }

            AddMoveView?.Close();

            // FormAccepted is set to false before Hide, as in Cancel.
            FormAccepted = false;
            Hide();
        }

        private void Form_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            var vm = (MainViewModel)DataContext;

            // The drawing is cleared on every show and hide; on show it is rebuilt below from
            // freshly read data.
            vm.clearDraw();

            if (Visibility == Visibility.Visible) // visible
            {
                // Alignments are refreshed first because readFromCommand transforms moves with the
                // command's current alignment.
                vm.OwnerCommand.getAlignmentsFromPartProgram();
                vm.readFromCommand();
                vm.drawMovePathLine();
                // The ID list is refilled on each show; the validation rule checks new IDs against
                // it.
                vm.ExistingCommandsId.Clear();
                vm.ExistingCommandsId.AddRange(vm.OwnerCommand.CommandManager.PartProgramManager.GetAllCommandsID(vm.OwnerCommand.ID));
            }
        }

        private void ButtonOK_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                var vm = (MainViewModel)DataContext;
                // If saving or drawing throws, the catch shows the message, and the window stays
                // open with FormAccepted unchanged.
                vm.saveToCommand();
                vm.OwnerCommand.Draw();

                FormAccepted = true; // MUST BE THE LAST CALL

                Hide();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Properties.Resources.MoveSetCommandDescription, MessageBoxButton.OK, MessageBoxImage.Information);
            }
        }

        private void ButtonCancel_Click(object sender, RoutedEventArgs e)
        {
            var vm = (MainViewModel)DataContext;

            if (vm.IsEdit)
            {
                vm.OwnerCommand.Draw();
            }

            FormAccepted = false; // MUST BE THE LAST CALL
            Hide();
        }

        private void ListBoxMoves_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            var lb = (ListBox)sender;

            // When the selection becomes empty but the removed item is still in the list, it is
            // reselected, so a click never leaves the list without a selection.
            if (lb.SelectedItem == null && e.RemovedItems.Count > 0)
            {
                var firstRemovedItem = e.RemovedItems[0];
                if (lb.Items.Contains(firstRemovedItem))
                {
                    lb.SelectedItem = firstRemovedItem;
                }
            }

            ListBoxMoves.ScrollIntoView(ListBoxMoves.SelectedItem);
        }

        private void ListBoxMoves_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            var vm = (MainViewModel)DataContext;
            vm.EditMoveCommand.Execute(null);
        }

        System.Windows.Media.Brush getDropLineColor()
        {
            // Parses an opaque dark gray on each call.
            return (System.Windows.Media.Brush)(InnerConverter.ConvertFrom("#FF666666"));
        }

        private void OnListBoxMoves_CheckDropTarget(object sender, DragEventArgs e)
        {
            // The pointer may be over any element inside a row, so the search walks up to the
            // containing ListBoxItem.
            var listBoxItem = FindVisualParent<ListBoxItem>(e.OriginalSource as UIElement);

            if (listBoxItem == null || listBoxItem.Content is not Models.Move)
            {
                e.Effects = DragDropEffects.None;
                return;
            }
            else
            {
                int targetItemIndex = ListBoxMoves.ItemContainerGenerator.IndexFromContainer(listBoxItem);

                if (originalRow != null)
                {
                    originalRow.BorderThickness = new Thickness(0);
                }

                listBoxItem.BorderBrush = getDropLineColor();

                // Example: a drag from index 2 over index 0 gives -2, so a top border shows the
                // line above the target. Over index 4 it gives 2, so the line is at the bottom.
                // Over the start row it gives 0, which leaves the row with no line.
                int deltaIndex = targetItemIndex - originalSelectedItemIndex;

                if (deltaIndex < 0)
                {
                    listBoxItem.BorderThickness = new Thickness(0, 2, 0, 0);
                }
                else if (deltaIndex > 0)
                {
                    listBoxItem.BorderThickness = new Thickness(0, 0, 0, 2);
                }

                originalRow = listBoxItem;
            }
        }

        private void ListBoxMoves_Drop(object sender, DragEventArgs e)
        {
            // Effects stay None unless the drop lands on a Move row; DoDragDrop returns this value
            // to MouseMove.
            e.Effects = DragDropEffects.None;
            e.Handled = true;

            var listBoxItem = FindVisualParent<ListBoxItem>(e.OriginalSource as UIElement);

            if (listBoxItem != null)
            {
                targetItem = listBoxItem.Content as Models.Move;

                if (targetItem != null)
                {
                    e.Effects = DragDropEffects.Move;
                }
            }

            if (originalRow != null)
            {
                originalRow.BorderThickness = new Thickness(0, 0, 0, 0);
            }
        }

        private void ListBoxMoves_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            if (e.LeftButton != MouseButtonState.Pressed)
            {
                return;
            }

            // The row index is recorded on every mouse move while the left button is held, before
            // any drag starts.
            var listBoxItem = FindVisualParent<ListBoxItem>(e.OriginalSource as FrameworkElement);

            if (listBoxItem != null)
            {
                originalSelectedItemIndex = ListBoxMoves.ItemContainerGenerator.IndexFromContainer(listBoxItem);

                // Drags start only from the selected row. DoDragDrop blocks until drop or cancel,
                // so the code after it sees the outcome.
                if (listBoxItem.IsSelected == true)
                {
                    var move = (Models.Move)listBoxItem.Content;

                    // Effects = 'None' took priority over any other types given.
                    DragDropEffects dde = DragDrop.DoDragDrop(listBoxItem, move, DragDropEffects.Move);

                    if (dde == DragDropEffects.Move)
                    {
                        if (targetItem != null)
                        {
                            var vm = (MainViewModel)DataContext;

                            var movedItem = vm.Moves.IndexOf(move);
                            // This local index shadows the field, hence this.targetItem. Example:
                            // in [A,B,C,D], dropping A on C gives Move(0,2), which yields
                            // [B,C,A,D].
                            var targetItem = vm.Moves.IndexOf(this.targetItem);

                            if (movedItem != targetItem)
                            {
                                vm.Moves.Move(movedItem, targetItem);
                            }
                            // The field is cleared after use so it never carries into the next
                            // drag.
                            this.targetItem = null;

                            // The path is redrawn in the new order.
                            vm.drawMovePathLine();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Checks the element itself first, then its visual parents. It returns null when the
        /// element is null, when no T is found, or when a parent is not a UIElement.
        /// </summary>
        static T FindVisualParent<T>(UIElement element) where T : UIElement
        {
            UIElement parent = element;

            while (parent != null)
            {
                T correctlyTyped = parent as T;

                if (correctlyTyped != null)
                {
                    return correctlyTyped;
                }

                parent = VisualTreeHelper.GetParent(parent) as UIElement;
            }

            return null;
        }
    }
}
