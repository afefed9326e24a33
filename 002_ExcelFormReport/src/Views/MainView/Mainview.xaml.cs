/*
 * Code-behind for a window that edits an Excel report template in a Telerik RadSpreadsheet, where
 * tree nodes are placed into cells by drag and drop or from a context menu. Both paths apply the
 * same rule: a target cell is written through MainViewModel.FillReferenceItemInCell only if it
 * already has a mapping or shows an empty value. Dragging starts in TreeViewItem_MouseMove with a
 * NodeData payload. RadSpreadsheet_Drop turns the cursor position into a cell, while the menu
 * handler uses the active cell. Becoming visible reloads the view model and hooks sheet-editor
 * events. Closing only hides the window so the instance is reused, and OK and Close write the
 * layout file and set FormAccepted.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Input;
using ExcelFormReport.Models;
using ExcelFormReport.Services;
using ExcelFormReport.Views.MainView.Models;
using Telerik.Windows;
using Telerik.Windows.Controls;
using Telerik.Windows.Controls.Spreadsheet;
using Telerik.Windows.Controls.Spreadsheet.Worksheets;
using Telerik.Windows.Documents.Spreadsheet.Core;
using Telerik.Windows.Documents.Spreadsheet.Model;
using CytaVik.Toolkit.Command.Optional;
using RadRoutedEventArgs = Telerik.Windows.RadRoutedEventArgs;

namespace ExcelFormReport.Views.MainView
{
    // ReSharper disable once RedundantExtendsListEntry
    public partial class MainView : WPFToolkitForm
    {
        /// <summary>
        /// Built in the constructor after InitializeComponent, because radSpreadsheet exists only
        /// once the XAML tree has been created.
        /// </summary>
        public readonly TooltipManager tooltipManager;

        public MainView(MainViewModel viewModal)
        {
            // The view model is set as DataContext and given this window before
            // InitializeComponent, so bindings created while the XAML loads already resolve
            // against it.
            DataContext = viewModal;
            viewModal.MainWindow = this;
            InitializeComponent();

            radSpreadsheet.MessageShowing += RadSpreadsheet_MessageShowing;

            tooltipManager = new TooltipManager(radSpreadsheet);
        }

        /// <summary>
        /// Filter for the user-defined characteristics view: only UserDefinedCharacteristic items
        /// whose IsVisible is true are shown, and any other item type is rejected.
        /// </summary>
        private void UserDefinedViewSource_Filter(object sender, FilterEventArgs e)
        {
            if (e.Item is UserDefinedCharacteristic userDefinedCharacteristic)
            {
                e.Accepted = userDefinedCharacteristic.IsVisible;
            }
            else
            {
                e.Accepted = false;
            }
        }

        /// <summary>
        ///     Hide the warning messages to keep processing the function of clear/invisible the merged cells.
        ///     (Telerik doesn't keep processing the rest code if received the confirm messagebox from the final native DLL.)<br />
        ///     [The warning messages for the functions upper than Excel 2016]
        /// </summary>
        private void RadSpreadsheet_MessageShowing(object sender, MessageShowingEventArgs e)
        {
            // Only Confirm notifications are suppressed; other message types still reach the user.
            if (e.NotificationType == Telerik.Windows.Controls.Spreadsheet.Dialogs.MessageBoxNotificationType.Confirm)
            {
                e.IsHandled = true;
            }
        }

        /// <summary>
        ///     Dragging and Dropping Support for the element from [TreeView] to [RadSpreadsheet].
        /// </summary>
        private void TreeViewItem_MouseMove(object sender, MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (e.LeftButton == MouseButtonState.Pressed)
            {
                // A drag starts only from a tree item rendered by a ContentPresenter whose content
                // is a NodeData; anything else is ignored.
                if (!((e.Source as ContentPresenter)?.Content is NodeData nodeData))
                {
                    return;
                }

                // Nodes without a parent (top-level nodes) cannot be dragged.
                if (nodeData.ParentNode == null)
                {
                    return;
                }

                var data = new DataObject();
                // The payload is keyed by typeof(NodeData), which is the key RadSpreadsheet_Drop
                // checks and reads.
                data.SetData(typeof(NodeData), nodeData);
                // DoDragDrop blocks until the drop completes or is cancelled.
                DragDrop.DoDragDrop(this, data, DragDropEffects.Copy | DragDropEffects.Move);
            }
        }

        /// <summary>
        /// Converts a point relative to the worksheet editor into a cell index, or null when the
        /// point lies in the offset strip along the top or left edge. Example: at scale 1.5,
        /// offsets become 37.5 and 30, so (100, 50) becomes (62.5, 20) and is resolved, while (30,
        /// 40) gives X = -7.5 and returns null.
        /// </summary>
        private CellIndex GetCellIndexFromCursorPosition(Point position)
        {
            var topOffset = 20.0;
            var leftOffset = 25.0;

            var radWorksheetEditorCtrl = radSpreadsheet.ActiveWorksheetEditor;
            var radWorksheetEditorPresenter = radWorksheetEditorCtrl.ActivePresenter;

            // The fixed offsets are multiplied by the editor's ScaleFactor so they track the
            // current zoom.
            topOffset *= radWorksheetEditorCtrl.ScaleFactor.Height;
            leftOffset *= radWorksheetEditorCtrl.ScaleFactor.Width;

            position = new Point(position.X - leftOffset, position.Y - topOffset);

            // A point exactly on the edge (0) is also rejected.
            if (position.X <= 0 || position.Y <= 0)
            {
                return (null);
            }

            return radWorksheetEditorPresenter.GetCellIndexFromViewPoint(position);
        }

        /// <summary>
        ///     Update the Cell Mapping collection ** when the user perform the Drag and Drop of the element into the cell **.
        ///     (Reuse the logics of using context menu) <br />
        ///     [Reference from Github: RadSpreadsheetDragAndDrop]
        /// </summary>
        private void RadSpreadsheet_Drop(object sender, DragEventArgs e)
        {
            // The window's default drop handling runs first; only NodeData payloads are processed
            // after that.
            OnDrop(e);
            if (!e.Data.GetDataPresent(typeof(NodeData)))
            {
                return;
            }

            var viewModel = (MainViewModel)DataContext;
            var refNode = (NodeData)e.Data.GetData(typeof(NodeData));
            // The dropped node is stored on the view model while the cells are filled and cleared
            // again at the end.
            viewModel.DroppedObject = refNode;

            var spreadsheetEditorCtrl = radSpreadsheet.ActiveWorksheetEditor;
            var position = e.GetPosition(spreadsheetEditorCtrl);
            // When the drop lands in the offset strip, no cell is resolved and nothing changes.
            var cellIndex = GetCellIndexFromCursorPosition(position);
            if (cellIndex == null)
            {
                return;
            }

            // Mappings are looked up by active worksheet name. When the sheet has none, an empty
            // CellMapping makes ContainsKey false, so only empty cells can be filled.
            var cellMapping = viewModel.CellMappings.Find(mapping => mapping.WorkSheetName == viewModel.Workbook.ActiveWorksheet.Name) ?? new CellMapping();
            var selectedRanges = viewModel.Workbook.ActiveWorksheet.ViewState.SelectionState.SelectedRanges;
            var cellRanges = selectedRanges as CellRange[] ?? selectedRanges.ToArray();
            // Dropping inside the current selection fills every selected range. Dropping elsewhere
            // affects only the cell under the cursor.
            if (cellRanges.Any(cellRange => cellRange.Contains(cellIndex)))
            {
                foreach (var cellRange in cellRanges)
                {
                    // A range taller or wider than MaxLimitOfSelection is skipped entirely. For
                    // example, with a limit of 50, a 100×1 range is ignored while a 10×10 range is
                    // filled.
                    if (cellRange.RowCount > viewModel.MaxLimitOfSelection || cellRange.ColumnCount > viewModel.MaxLimitOfSelection)
                    {
                        continue;
                    }

                    // From and To can be in either order depending on drag direction, so the
                    // bounds are normalized before looping.
                    var fromRowIndex = Math.Min(cellRange.FromIndex.RowIndex, cellRange.ToIndex.RowIndex);
                    var toRowIndex = Math.Max(cellRange.FromIndex.RowIndex, cellRange.ToIndex.RowIndex);
                    var fromColumnIndex = Math.Min(cellRange.FromIndex.ColumnIndex, cellRange.ToIndex.ColumnIndex);
                    var toColumnIndex = Math.Max(cellRange.FromIndex.ColumnIndex, cellRange.ToIndex.ColumnIndex);

                    for (var rowIndex = fromRowIndex; rowIndex <= toRowIndex; rowIndex++)
                    {
                        for (var colIndex = fromColumnIndex; colIndex <= toColumnIndex; colIndex++)
                        {
                            var cellIndexInRange = new CellIndex(rowIndex, colIndex);
                            // Cells of a merged block other than its top-left are skipped, so each
                            // merged block is filled once, at the cell that holds its value.
                            if (viewModel.Workbook.ActiveWorksheet.Cells.GetMergeState(cellIndexInRange) != CellMergeState.NonTopLeftCellInMergedRange)
                            {
                                // A cell that already has a mapping is overwritten. An unmapped
                                // cell is filled only when its general-format text is empty, which
                                // preserves literal content the user typed.
                                if (cellMapping.ContainsKey(cellIndexInRange))
                                {
                                    viewModel.FillReferenceItemInCell(((MainViewModel)DataContext).DroppedObject, cellIndexInRange);
                                }
                                else if (string.IsNullOrEmpty(viewModel.Workbook.ActiveWorksheet.Cells[cellIndexInRange].GetValue().Value.GetValueAsString(CellValueFormat.GeneralFormat)))
                                {
                                    viewModel.FillReferenceItemInCell(((MainViewModel)DataContext).DroppedObject, cellIndexInRange);
                                }
                            }
                        }
                    }
                }
            }
            else if (cellMapping.ContainsKey(cellIndex))
            {
                viewModel.FillReferenceItemInCell(((MainViewModel)DataContext).DroppedObject, cellIndex);
            }
            else
            {
                // For an unmapped merged cell, the hit cell is moved to the block's top-left
                // before the emptiness test, because that is where the block's value is read.
                if (viewModel.Workbook.ActiveWorksheet.Cells.GetIsMerged(cellIndex))
                {
                    cellIndex = this.getTopLeftCellIndexForMergedCell(viewModel.Workbook.ActiveWorksheet, cellIndex);
                }

                if (string.IsNullOrEmpty(viewModel.Workbook.ActiveWorksheet.Cells[cellIndex].GetValue().Value.GetValueAsString(CellValueFormat.GeneralFormat)))
                {
                    viewModel.FillReferenceItemInCell(((MainViewModel)DataContext).DroppedObject, cellIndex);
                }
            }

            // After filling, the used custom-field list and characteristics are refreshed.
            // IsTemplateLayoutChanged is raised so Close_Click will offer to save.
            viewModel.DroppedObject = null;
            viewModel.UpdateUsedCustomFieldNameList();
            viewModel.UpdateUserDefinedCharacteristics();
            viewModel.IsTemplateLayoutChanged = true;
        }

        /// <summary>
        /// Scans the merged range containing the cell row by row and returns the first cell marked
        /// TopLeftCellInMergedRange. It returns the input unchanged when the cell is not in a
        /// merged range or no top-left cell is found.
        /// </summary>
        private CellIndex getTopLeftCellIndexForMergedCell(Worksheet workSheet, CellIndex cellIndex)
        {
            if (workSheet.Cells.TryGetContainingMergedRange(cellIndex, out var mergedCellRange))
            {
                var fromRowIndex = Math.Min(mergedCellRange.FromIndex.RowIndex, mergedCellRange.ToIndex.RowIndex);
                var toRowIndex = Math.Max(mergedCellRange.FromIndex.RowIndex, mergedCellRange.ToIndex.RowIndex);
                var fromColumnIndex = Math.Min(mergedCellRange.FromIndex.ColumnIndex, mergedCellRange.ToIndex.ColumnIndex);
                var toColumnIndex = Math.Max(mergedCellRange.FromIndex.ColumnIndex, mergedCellRange.ToIndex.ColumnIndex);

                for (var rowIndex = fromRowIndex; rowIndex <= toRowIndex; rowIndex++)
                {
                    for (var colIndex = fromColumnIndex; colIndex <= toColumnIndex; colIndex++)
                    {
                        var cellIndexInRange = new CellIndex(rowIndex, colIndex);
                        if (workSheet.Cells.GetMergeState(cellIndexInRange) == CellMergeState.TopLeftCellInMergedRange)
                        {
                            return cellIndexInRange;
                        }
                    }
                }
            }

            return cellIndex;
        }

        /// <summary>
        ///     Update the Cell Mapping collection ** when the user select an element from the context menu **,
        ///     and Fill the {datavalues} and {cell mapping} in the XLSX template.
        /// </summary>
        private void AddReferenceRadMenuItem_Click(object sender, RadRoutedEventArgs e)
        {
            // The clicked menu item's Header carries the NodeData; items with any other header do
            // nothing.
            var menuItem = (e.Source as RadMenuItem)?.Header;
            if (!(menuItem is NodeData refNode))
            {
                return;
            }

            var viewModel = (MainViewModel)DataContext;
            // Uses the selection's active cell instead of a cursor position, then applies the same
            // placement rules as RadSpreadsheet_Drop, passing refNode directly instead of going
            // through DroppedObject.
            var activeCellIndex = viewModel.Workbook.ActiveWorksheet.ViewState.SelectionState.ActiveCellIndex;

            var cellMapping = viewModel.CellMappings.Find(mapping => mapping.WorkSheetName == viewModel.Workbook.ActiveWorksheet.Name) ?? new CellMapping();
            var selectedRanges = viewModel.Workbook.ActiveWorksheet.ViewState.SelectionState.SelectedRanges;
            var cellRanges = selectedRanges as CellRange[] ?? selectedRanges.ToArray();
            if (cellRanges.Any(cellRange => cellRange.Contains(activeCellIndex)))
            {
                foreach (var cellRange in cellRanges)
                {
                    // The inverse of the skip test in RadSpreadsheet_Drop: only ranges within
                    // MaxLimitOfSelection in both dimensions are filled.
                    if (cellRange.RowCount <= viewModel.MaxLimitOfSelection && cellRange.ColumnCount <= viewModel.MaxLimitOfSelection)
                    {
                        {
                            var fromRowIndex = Math.Min(cellRange.FromIndex.RowIndex, cellRange.ToIndex.RowIndex);
                            var toRowIndex = Math.Max(cellRange.FromIndex.RowIndex, cellRange.ToIndex.RowIndex);
                            var fromColumnIndex = Math.Min(cellRange.FromIndex.ColumnIndex, cellRange.ToIndex.ColumnIndex);
                            var toColumnIndex = Math.Max(cellRange.FromIndex.ColumnIndex, cellRange.ToIndex.ColumnIndex);

                            for (var rowIndex = fromRowIndex; rowIndex <= toRowIndex; rowIndex++)
                            {
                                for (var colIndex = fromColumnIndex; colIndex <= toColumnIndex; colIndex++)
                                {
                                    var cellIndexInRange = new CellIndex(rowIndex, colIndex);
                                    if (viewModel.Workbook.ActiveWorksheet.Cells.GetMergeState(cellIndexInRange) != CellMergeState.NonTopLeftCellInMergedRange)
                                    {
                                        if (cellMapping.ContainsKey(cellIndexInRange))
                                        {
                                            viewModel.FillReferenceItemInCell(refNode, cellIndexInRange);
                                        }
                                        else if (string.IsNullOrEmpty(viewModel.Workbook.ActiveWorksheet.Cells[cellIndexInRange].GetValue().Value.GetValueAsString(CellValueFormat.GeneralFormat)))
                                        {
                                            viewModel.FillReferenceItemInCell(refNode, cellIndexInRange);
                                        }
                                    }
                                }
                            }
                        }
                    }

                }
            }
            else if (cellMapping.ContainsKey(activeCellIndex))
            {
                viewModel.FillReferenceItemInCell(refNode, activeCellIndex);
            }
            else
            {
                if (viewModel.Workbook.ActiveWorksheet.Cells.GetIsMerged(activeCellIndex))
                {
                    activeCellIndex = this.getTopLeftCellIndexForMergedCell(viewModel.Workbook.ActiveWorksheet, activeCellIndex);
                }

                if (string.IsNullOrEmpty(viewModel.Workbook.ActiveWorksheet.Cells[activeCellIndex].GetValue().Value.GetValueAsString(CellValueFormat.GeneralFormat)))
                {
                    viewModel.FillReferenceItemInCell(refNode, activeCellIndex);
                }
            }

            // The same refreshes as after a drop, so used field names and characteristics reflect
            // the new mapping.
            viewModel.UpdateUsedCustomFieldNameList();
            viewModel.UpdateUserDefinedCharacteristics();
            viewModel.IsTemplateLayoutChanged = true;
        }

        private void Form_Loaded(object sender, RoutedEventArgs e)
        {
            // Applies the Summer theme to both the spreadsheet and its formula bar once the window
            // has loaded.
            this.initializeRadSpreadSheet();
        }

        private void Form_Closing(object sender, CancelEventArgs e)
        {
            // The close is cancelled and the window hidden, so the same instance can be shown
            // again. Showing it again triggers Form_IsVisibleChanged, which reloads everything.
            e.Cancel = true;
            FormAccepted = false;
            Hide();
        }

        private void Form_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // Each time the window becomes visible, the view model is rebuilt in a fixed order:
            // data and edit mode first, then characteristics cleared, then the statistics XML
            // created from the last execution data. Trace fields, command data and custom fields
            // are then loaded before the user-defined characteristics are reloaded.
            if (Visibility == Visibility.Visible)
            {
                var viewModel = (MainViewModel)DataContext;
                viewModel.InitializeData();
                viewModel.CheckInEditMode();
                viewModel.clearCharacteristics();
                var createStatisticsFlag = viewModel.OwnerCommand.CreateStatisticsXmlFile(viewModel.OwnerCommand.ReportLastExecutionData);
                viewModel.UpdateTraceFieldItemsforNodeList();
                viewModel.ReadFromCommand();
                viewModel.ReadCustomFieldSetFromFile();
                viewModel.UpdateCustomFieldItemsforNodeList();
                // Characteristics are initialized only when CreateStatisticsXmlFile reports
                // success.
                if (createStatisticsFlag)
                {
                    viewModel.InitializeCharacteristics();
                }

                viewModel.ReloadUserDefinedCharacteristics();
                MainviewTabControl.SelectedIndex = 0;
                // Subscribed on every show and removed on every hide, so the handler is attached
                // exactly once while the window is visible.
                radSpreadsheet.ActiveSheetEditorChanged += RadSpreadsheet_ActiveSheetEditorChanged;
                // The list is cleared before refilling, so it holds only the command IDs returned
                // for the owner command at this showing.
                viewModel.ExistingCommmandsId.Clear();

                /* Copy to the new list */
                viewModel.ExistingCommmandsId.AddRange(viewModel.OwnerCommand.CommandManager.PartProgramManager.GetAllCommandsID(viewModel.OwnerCommand.ID));
            }
            else
            {
                radSpreadsheet.ActiveSheetEditorChanged -= RadSpreadsheet_ActiveSheetEditorChanged;
            }
        }

        private void RadSpreadsheet_ActiveSheetEditorChanged(object sender, EventArgs e)
        {
            // Removing the handler before adding it keeps a single subscription even when the same
            // editor becomes active again.
            if (radSpreadsheet.ActiveSheetEditor != null)
            {
                radSpreadsheet.ActiveSheetEditor.UICommandExecuting -= ActiveSheetEditor_UICommandExecuting;
                radSpreadsheet.ActiveSheetEditor.UICommandExecuting += ActiveSheetEditor_UICommandExecuting;
            }
        }

        // To prevent the popup dialog when the merged cells are contained in the selected range
        private void ActiveSheetEditor_UICommandExecuting(object sender, Telerik.Windows.Controls.Spreadsheet.Commands.UICommandExecutingEventArgs e)
        {
            // Every UI command that raises this event on the active sheet editor is cancelled,
            // whatever its type.
            e.Cancel();
        }

        private void initializeRadSpreadSheet()
        {
            StyleManager.SetTheme(radSpreadsheet, new SummerTheme());
            StyleManager.SetTheme(RadSpreadsheetFormulaBar, new SummerTheme());
        }

        private void OK_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                var viewModel = (MainViewModel)DataContext;

                // With no data area defined, the user is asked whether to continue; answering No
                // keeps the window open and saves nothing.
                if (viewModel.DataAreaCellRanges == null || viewModel.DataAreaCellRanges.Count == 0)
                {
                    if (MessageBox.Show(Properties.Resources.WarningDataAreaNotDefined, Properties.Resources.Warning, MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                    {
                        return;
                    }
                }

                // The .xlsx template is preferred. When that file does not exist, the .xlsm name
                // is used without checking whether it exists.
                var layoutFileName = Path.Combine(FileService.GetTemplateFolder(viewModel.OwnerCommand.ProductVisibleDataPath), viewModel.ActiveTemplateName + ".xlsx");
                if (!File.Exists(layoutFileName))
                {
                    layoutFileName = Path.Combine(FileService.GetTemplateFolder(viewModel.OwnerCommand.ProductVisibleDataPath), viewModel.ActiveTemplateName + ".xlsm");
                }

                // The layout file is written first, then the custom field set, characteristic
                // updates and the command data; an exception at any step skips the remaining
                // steps.
                FileService.CreateTemplateLayoutFile(layoutFileName, viewModel.CellMappings, viewModel.MultiRunRanges, viewModel.DataAreaCellRanges, viewModel.NonDataAreaIndices, viewModel.FooterTableAreaCellRanges);

                viewModel.WriteCustomFieldSetToFile();
                viewModel.UpdateCustomFieldsForCharacteristics(false);
                viewModel.SaveToCommand();

                // Reset so a later Close does not ask to save again.
                viewModel.IsTemplateLayoutChanged = false;
                FormAccepted = true;
                Hide();
            }
            catch (Exception ex)
            {
                // Any failure is shown to the user and the window stays open, with FormAccepted
                // left as it was.
                MessageBox.Show(ex.Message, Properties.Resources.ExcelFormReportDescription, MessageBoxButton.OK, MessageBoxImage.Information);
            }
        }

        /// <summary>
        /// Close rewrites only the layout file, and only when the layout changed and the user
        /// answers Yes. Custom fields and command data are not saved, and the window always hides
        /// with FormAccepted false.
        /// </summary>
        private void Close_Click(object sender, RoutedEventArgs e)
        {
            var viewModel = (MainViewModel)DataContext;
            if (viewModel.IsTemplateLayoutChanged && MessageBox.Show(Properties.Resources.WarningSaveModifiedLayoutFile, Properties.Resources.ExcelFormReportDescription, MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.Yes)
            {
                var layoutFileName = Path.Combine(FileService.GetTemplateFolder(viewModel.OwnerCommand.ProductVisibleDataPath), viewModel.ActiveTemplateName + ".xlsx");
                if (!File.Exists(layoutFileName))
                {
                    layoutFileName = Path.Combine(FileService.GetTemplateFolder(viewModel.OwnerCommand.ProductVisibleDataPath), viewModel.ActiveTemplateName + ".xlsm");
                }

                FileService.CreateTemplateLayoutFile(layoutFileName, viewModel.CellMappings, viewModel.MultiRunRanges, viewModel.DataAreaCellRanges, viewModel.NonDataAreaIndices, viewModel.FooterTableAreaCellRanges);
            }

            viewModel.IsTemplateLayoutChanged = false;
            FormAccepted = false;
            Hide();
        }

        /// <summary>
        /// A selection that is not a NodeData sets SelectedNode to null.
        /// </summary>
        private void TreeView_OnSelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            ((MainViewModel)DataContext).SelectedNode = e.NewValue as NodeData;
        }

        /// <summary>
        /// Tab 0 maps to the layout help topic; every other tab index maps to the statistics
        /// field-assignment topic.
        /// </summary>
        private void MainviewTabControl_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            ((MainViewModel)DataContext).HelpTopic.Topic = MainviewTabControl.SelectedIndex == 0 ? (uint)HelpTopics.ExcelReportLayoutTab : (uint)HelpTopics.ExcelReportStatisticsFieldassignmentTab;
        }

        /// <summary>
        /// Mouse button events landing in the offset strip outside the cell area are marked
        /// handled, so the spreadsheet does not act on them. Events over cells pass through.
        /// </summary>
        private void ignoreMouseEventOutsideActiveSheet(object sender, MouseButtonEventArgs e)
        {
            var radWorksheetEditorCtrl = radSpreadsheet.ActiveWorksheetEditor;
            var cursor = e.GetPosition(radWorksheetEditorCtrl);

            if (this.GetCellIndexFromCursorPosition(cursor) == null)
            {
                e.Handled = true;
            }
            else
            {
                e.Handled = false;
            }
        }

        /// <summary>
        /// The custom-field grid's context menu is suppressed whenever the view model's AllowDrop
        /// is false.
        /// </summary>
        private void DataGridCustomField_ContextMenuOpening(object sender, ContextMenuEventArgs e)
        {
            e.Handled = !((MainViewModel)DataContext).AllowDrop;
        }
    }
}
