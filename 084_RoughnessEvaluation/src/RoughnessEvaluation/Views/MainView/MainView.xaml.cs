/*
 * Code-behind for the roughness evaluation dialog, working on the MainViewModel set as DataContext
 * in the constructor. It draws auxiliary chart lines from the view model's AccessaryLines onto the
 * ProfileLines and RmrLines charts, and names each LineGraph with a fixed prefix so the matching
 * clear method can find and remove it before a redraw. A Shift+left-drag on a selected results row
 * reorders NeedsReportedDimensions: mouse move starts the drag, the drag handlers highlight and
 * record the target, and the move is applied after DoDragDrop returns. Showing the window reloads
 * the view model from its command, OK saves back to it, and closing only hides the window.
 */
using InteractiveDataDisplay.WPF;
using RoughnessEvaluation.Models;
using RoughnessEvaluation.Models.Enums;
using RoughnessEvaluation.ViewModels;
using RoughnessEvaluation.ViewModels.MainView;
using RoughnessEvaluation.Views.MainView;
using RougnnessEvaluation.Models;
using RougnnessEvaluation.Models.Enums;
using RougnnessEvaluation.Properties;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Media;
using System.Xml.Serialization;
using Vector = System.Windows.Vector;

namespace RoughnessEvaluation.Views.MainView
{
    /// <summary>
    /// Interaction logic for MainView.xaml
    /// </summary>
    public partial class MainView : CytaVik.Toolkit.Command.Optional.WPFToolkitForm
    { 
        /// <summary>
        /// Raised while Form_IsVisibleChanged repopulates the view model from the command, and
        /// lowered again before evaluation runs.
        /// </summary>
        public bool isVisualizing = false;

        /// <summary>
        /// Row that currently shows the drop-position border; its border is reset before another
        /// row is highlighted and when the drop completes.
        /// </summary>
        private DataGridRow originalRow;
        /// <summary>
        /// Index of the row where the Shift-drag started, used to decide whether the drop marker
        /// goes above or below a target row; it is -1 until a drag begins.
        /// </summary>
        private int originalSelectedGridIndex = -1;

        /// <summary>
        /// Drop target captured by onDataGridResultsDrop, then used and reset to null by
        /// onDataGridResultsMouseMove once DoDragDrop returns, because the two steps run in
        /// different handlers.
        /// </summary>
        private DimensionDefinition targetItem = null;

        /// <summary>
        /// Name prefixes given to the generated LineGraph objects; the clear methods remove any
        /// chart child whose Name contains them, so other chart children must not use these
        /// substrings.
        /// </summary>
        string rmrGridLine = "RmrGridLine";
        string sectionLine = "SectionLine";

        /// <summary>
        /// The passed view model becomes DataContext, which every handler below casts back to
        /// MainViewModel.
        /// </summary>
        public MainView(MainViewModel viewModal)
        {
            InitializeComponent();

            DataContext = viewModal;
        }

        /// <summary>
        /// Walks up the visual tree starting with element itself and returns the first match of
        /// type T. It returns null for a null start, when the root is passed, or when a parent is
        /// not a UIElement, because the as-cast then yields null and ends the loop.
        /// </summary>
        private T FindVisualParent<T>(UIElement element) where T : UIElement
        {
            UIElement parent = element;
            while (parent != null)
            {
                if (parent is T correctlyTyped)
                {
                    return correctlyTyped;
                }

                parent = VisualTreeHelper.GetParent(parent) as UIElement;
            }

            return null;
        }

        /// <summary>
        /// Matches are collected first and removed in a second loop, because removing inside the
        /// first loop would change the Children collection being enumerated. The cast requires
        /// every child of ProfileLines to be a LineGraph.
        /// </summary>
        public void clearSectionLines()
        {
            MainViewModel vm = (MainViewModel)DataContext;

            List<object> toBeRemoved = new List<object>();

            foreach (var iddChild in this.ProfileLines.Children)
            {
                if (((LineGraph)iddChild).Name.Contains(sectionLine))
                    toBeRemoved.Add(iddChild);
            }

            foreach (var td in toBeRemoved)
            {
                ProfileLines.Children.Remove((LineGraph)td);
            }
        }

        public void plotSectionLines()
        {
            // Clearing first keeps repeated calls from stacking duplicate lines.
            this.clearSectionLines();

            MainViewModel vm = (MainViewModel)DataContext;

            // Section lines are drawn only when the D profile is off and at least one of the R, P,
            // W, Rk or Wk profiles is on.
            if (vm.DProfileNeedDisplay || !(vm.RProfileNeedDisplay || vm.PProfileNeedDisplay || vm.WProfileNeedDisplay || vm.RkProfileNeedDisplay || vm.WkProfileNeedDisplay))
                return;

            int i = 0;
            // With four collections, indices 0 and 3 are drawn solid gray and indices 1 and 2
            // dashed dark gray.
            foreach (PointCollection pc in vm.AccessaryLines[ProfileLineKeys.SectionLines])
            {
                LineGraph lg = new LineGraph();
                // The index suffix gives each line a distinct name, while clearSectionLines only
                // looks for the prefix.
                lg.Name = sectionLine + i.ToString();
                lg.StrokeThickness = 0.6;
                lg.Points = pc;

                if (i == 0 || i == vm.AccessaryLines[ProfileLineKeys.SectionLines].Count - 1)
                {
                    lg.Stroke = Brushes.Gray;
                }
                else
                {
                    lg.Stroke = Brushes.DarkGray;
                    // Five units drawn, then five units of gap.
                    DoubleCollection dashArray = new DoubleCollection() { 5, 5 };
                    lg.StrokeDashArray = dashArray;
                }

                i++;
                ProfileLines.Children.Add(lg);
            }
        }

        /// <summary>
        /// Same two-pass removal as clearSectionLines, applied to RmrLines children named with the
        /// grid-line prefix.
        /// </summary>
        public void clearRmrGridLines()
        {
            MainViewModel vm = (MainViewModel)DataContext;

            List<object> toBeRemoved = new List<object>();

            foreach (var iddChild in this.RmrLines.Children)
            {
                if (((LineGraph)iddChild).Name.Contains(rmrGridLine))
                    toBeRemoved.Add(iddChild);
            }

            foreach (var td in toBeRemoved)
            {
                RmrLines.Children.Remove((LineGraph)td);
            }
        }

        public void plotRmrGridLines()
        {
            this.clearRmrGridLines();

            MainViewModel vm = (MainViewModel)DataContext;

            // Old grid lines are cleared even when the Rmr chart is hidden, so hiding it leaves no
            // stale lines behind.
            if (!vm.RmrNeedDisplay)
                return;

            // Grid-line names are numbered from 1, while section lines start at 0; every grid line
            // is dashed dark gray.
            int i = 1;
            foreach (PointCollection pc in vm.AccessaryLines[ProfileLineKeys.RmrGridLines])
            {
                LineGraph lg = new LineGraph();
                RmrLines.Children.Add(lg);
                lg.Name = rmrGridLine + i.ToString();
                lg.StrokeThickness = 0.6;
                lg.Points = pc;
                lg.Stroke = Brushes.DarkGray;
                DoubleCollection dashArray = new DoubleCollection();
                dashArray.Add(5);
                dashArray.Add(5);
                lg.StrokeDashArray = dashArray;

                i++;
            }
        }

        /// <summary>
        /// Marks where the dragged row would land. No drop is allowed outside a DimensionDefinition
        /// row. Otherwise the previous marker is cleared and the target gets a 2-unit top border
        /// when it lies above the start row, or a bottom border when it lies below. Example: when
        /// dragging from row 2, hovering row 0 gives diff -2 and a top border, row 5 gives diff 3
        /// and a bottom border, and row 2 itself gives no border.
        /// </summary>
        private void onDataGridResultsCheckDropTarget(object sender, DragEventArgs e)
        {
            DataGridRow targetItemContainer = this.FindVisualParent<DataGridRow>(e.OriginalSource as UIElement);

            if (targetItemContainer is null || !(targetItemContainer.Item is DimensionDefinition))
            {
                e.Effects = DragDropEffects.None;
                return;
            }

            int targetItemContainerIndex = targetItemContainer.GetIndex();

            if (originalRow != null)
            {
                originalRow.BorderThickness = new Thickness(0, 0, 0, 0);
            }

            int diff = targetItemContainerIndex - originalSelectedGridIndex;

            if (diff < 0)
            {
                targetItemContainer.BorderThickness = new Thickness(0, 2, 0, 0);
            }
            else if (diff > 0)
            {
                targetItemContainer.BorderThickness = new Thickness(0, 0, 0, 2);
            }

            // Remembered so that the next call, or the drop, can remove this border.
            originalRow = targetItemContainer;
        }

        /// <summary>
        /// Records the target item for the mouse-move handler and reports Move only when the drop
        /// lands on a DimensionDefinition row, which is what lets the reorder proceed; otherwise
        /// the effect stays None. The highlight border is cleared in both cases.
        /// </summary>
        private void onDataGridResultsDrop(object sender, DragEventArgs e)
        {
            e.Effects = DragDropEffects.None;
            e.Handled = true;

            DataGridRow targetItemContainer = this.FindVisualParent<DataGridRow>(e.OriginalSource as UIElement);
            if (targetItemContainer != null)
            {
                targetItem = targetItemContainer.Item as DimensionDefinition;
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

        /// <summary>
        /// Starts the reorder drag only while the left button is pressed, Shift is the only
        /// modifier, and the row is already selected. DoDragDrop blocks until the drop finishes, so
        /// the code after it runs after onDataGridResultsDrop has set targetItem.
        /// </summary>
        private void onDataGridResultsMouseMove(object sender, MouseEventArgs e)
        {
            if (e.LeftButton != MouseButtonState.Pressed)
            {
                return;
            }

            if (Keyboard.Modifiers != ModifierKeys.Shift)
            {
                return;
            }

            DataGridRow draggedItemContainer = this.FindVisualParent<DataGridRow>(e.OriginalSource as FrameworkElement);
            if (draggedItemContainer != null)
            {
                // Recorded before the selection check, so the drop-target highlighter compares
                // against this row.
                originalSelectedGridIndex = draggedItemContainer.GetIndex();
                if (draggedItemContainer.IsSelected)
                {
                    DimensionDefinition draggedItem = (DimensionDefinition)draggedItemContainer.Item;

                    if (DragDrop.DoDragDrop(draggedItemContainer, draggedItem, DragDropEffects.Move) == DragDropEffects.Move)
                    {
                        if (targetItem != null)
                        {

                            MainViewModel vm = (MainViewModel)DataContext;
                            // Positions are looked up in NeedsReportedDimensions itself rather
                            // than taken from grid row indices, and Move places the dragged item
                            // at the target's index.
                            int draggedItemIndex = vm.NeedsReportedDimensions.IndexOf(draggedItem);
                            int targetItemIndex = vm.NeedsReportedDimensions.IndexOf(targetItem);

                            if (draggedItemIndex != targetItemIndex)
                            {
                                vm.NeedsReportedDimensions.Move(draggedItemIndex, targetItemIndex);
                            }

                            // Cleared so the next drag starts without a target.
                            targetItem = null;
                        }
                    }
                }
            }
        }

        /// <summary>Handles the Loaded event of the Form control.</summary>
        private void Form_Loaded(object sender, RoutedEventArgs e)
        {

        }

        /// <summary>Handles the Closing event of the Form control.</summary>        
        private void Form_Closing(object sender, CancelEventArgs e)
        {
            // Closing is cancelled and the window is hidden instead, so the same instance can be
            // shown again; closing this way counts as not accepted.
            e.Cancel = true;
            FormAccepted = false;
            Hide();
        }

        private void Form_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // Runs on each show but not on hide. It resets selections and report state, reloads
            // settings from the owner command, restores the last selected dimensions, and
            // refreshes from the scan only when the owner command is in edit mode.
            if (Visibility == Visibility.Visible)
            {
                MainViewModel vm = (MainViewModel)DataContext;

                isVisualizing = true;

                vm.clearSelections();
                vm.clearReportStatus();
                vm.updateValidScanNames();
                vm.CheckInEditMode();
                vm.clearProfilesChartData();
                vm.clearPlotChart();
                vm.readFromCommand();
                vm.loadLastSelectedDimensions();
                if (vm.OwnerCommand.isInEditMode()) {
                    vm.updateFromScan();
                }
                vm.setLastSelectedDimensionNames();
                // The flag is lowered before evaluation, so evaluation runs outside the reload
                // window.
                isVisualizing = false;

                vm.EvaluateCommand.Execute(null);

                vm.updateSelectAllFlag();
                // The ID list is rebuilt on each show, and the validation rule checks a new
                // command ID against it for uniqueness.
                vm.ExistingCommmandsId.Clear();
                vm.ExistingCommmandsId.AddRange(vm.OwnerCommand.CommandManager.PartProgramManager.GetAllCommandsID(vm.OwnerCommand.ID));
            }
        }

        /// <summary>
        /// Outside edit mode, the insertion must be valid before anything else runs; then
        /// evaluation, report-status saving and saving to the command run in that order. Any
        /// exception is shown in a message box and leaves the window open with FormAccepted
        /// unchanged.
        /// </summary>
        private void OK_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                MainViewModel vm = (MainViewModel)DataContext;

                if (!vm.OwnerCommand.isInEditMode() && !vm.isInsertionValid())
                {
                    MessageBox.Show(RougnnessEvaluation.Properties.Resources.InvalidInsertion,
                        RougnnessEvaluation.Properties.Resources.RoughnessEvaluationCommandDescription);

                    return;
                }

                //in case the user doesn't hit OK on dimensions report Tab, a evaluation is explictly need to ensure right value in saveToCommand
                vm.EvaluateCommand.Execute(null);

                // The default reported-dimensions list is refreshed only when
                // saveReportStatusToFileWhenDiffers returns true.
                if (vm.saveReportStatusToFileWhenDiffers())
                    vm.refreshDefaultReportedDimensionsList();

                vm.saveToCommand();
              
                FormAccepted = true;
                Hide();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, RougnnessEvaluation.Properties.Resources.RoughnessEvaluationCommandDescription,
                    MessageBoxButton.OK, MessageBoxImage.Asterisk);
            }
        }

        private void Close_Click(object sender, RoutedEventArgs e)
        {
            FormAccepted = false;
            Hide();
        }

        private void MainviewTabControl_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Points the help topic at the page for the selected tab; an index outside 0–4,
            // including -1 when nothing is selected, leaves the topic unchanged.
            switch (MainviewTabControl.SelectedIndex) {
                case 0: {
                        MainViewModel viewModel = (MainViewModel)DataContext;
                        viewModel.HelpTopic.Topic = (uint)HelpTopics.RoughnessEvaluationParameters;
                        break;
                    }
                case 1: {
                        MainViewModel viewModel = (MainViewModel)DataContext;
                        viewModel.HelpTopic.Topic = (uint)HelpTopics.RoughnessEvalutionProfileLines;
                        break;
                    }
                case 2: {
                    MainViewModel viewModel = (MainViewModel)DataContext;
                    viewModel.HelpTopic.Topic = (uint)HelpTopics.RoughnessEvaluationDimensionSelection;
                        break;
                }
                case 3: {
                        MainViewModel viewModel = (MainViewModel)DataContext;
                        viewModel.HelpTopic.Topic = (uint)HelpTopics.RoughnessEvaluationResultsPage;
                        break;
                }
                case 4:
                    {
                        MainViewModel viewModel = (MainViewModel)DataContext;
                        viewModel.HelpTopic.Topic = (uint)HelpTopics.RoughnessEvaluationReport;
                        break;
                }
            }
        }

      

        /// <summary>
        /// Collection view filter that shows only DimensionDefinition items whose IsVisible is true
        /// and hides any other item type.
        /// </summary>
        private void DimensionsInSelectedNodeSource_Filter(object sender, FilterEventArgs e)
        {
            if (e.Item is DimensionDefinition dd)
            {
                e.Accepted = dd.IsVisible;

            }
            else
            {
                e.Accepted = false;
            }
        }
    }
}
