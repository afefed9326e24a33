/*
 * Keeps tooltip text per worksheet and cell, and tracks which tooltip cell the mouse is over in
 * the active worksheet editor. The constructor installs a layer builder given this manager and
 * follows editor changes, so mouse handlers stay on whichever editor is active. Each move resolves
 * the pointer cell, redirects it to a tooltip cell inside a merged range if needed, and
 * invalidates the presenter layout when a tooltip must appear or disappear. The layer reads
 * ActiveTooltipCellIndex and ActiveTooltipInfo during those layout passes.
 */
using Telerik.Windows.Controls.Spreadsheet.Worksheets.Layers;
using Telerik.Windows.Controls.Spreadsheet.Worksheets;
using Telerik.Windows.Controls;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Input;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Models
{
    public class TooltipManager
    {
        private readonly RadSpreadsheet radSpreadsheet;
        /// <summary>
        /// The outer key is the worksheet and the inner key the cell; a cell absent from the inner
        /// map, or mapped to null, has no tooltip.
        /// </summary>
        private readonly Dictionary<Worksheet, Dictionary<CellIndex, string>> toolTipValidations;
        private RadWorksheetEditor editor;
        /// <summary>
        /// True when the last handled move invalidated the layout for a tooltip, so the next move
        /// to a plain cell must invalidate once more to remove it.
        /// </summary>
        private bool hasInvalidatedLayoutOnPreviousMouseChange;
        private CellIndex lastCellIndex;

        private CellIndex cellIndexUnderMousePointer;

        public TooltipManager(RadSpreadsheet radSpreadsheet)
        {
            this.radSpreadsheet = radSpreadsheet;
            this.toolTipValidations = new Dictionary<Worksheet, Dictionary<CellIndex, string>>();

            RadSpreadsheet.WorksheetUILayersBuilder = new CustomLayersBuilder(this);

            // Re-subscribes the mouse handlers whenever the active sheet editor changes.
            RadSpreadsheet.ActiveSheetEditorChanged += ActiveSheetEditorChanged;

            this.AttachToMouseEnter();

            this.hasInvalidatedLayoutOnPreviousMouseChange = false;
        }

        public RadSpreadsheet RadSpreadsheet
        {
            get
            {
                return this.radSpreadsheet;
            }
        }

        /// <summary>
        /// Null unless the cell under the pointer has tooltip text, so a layer drawing at this
        /// index always has something to show.
        /// </summary>
        public CellIndex ActiveTooltipCellIndex
        {
            get
            {
                if (this.ActiveTooltipInfo == null)
                {
                    return null;
                }

                return this.CellIndexUnderMousePointer;
            }
        }

        public string ActiveTooltipInfo
        {
            get
            {
                CellIndex cellIndex = this.CellIndexUnderMousePointer;
                if (cellIndex != null)
                {
                    return this.GetTooltipInfo(this.editor.Worksheet, cellIndex);
                }
                return null;
            }
        }

        private CellIndex CellIndexUnderMousePointer
        {
            get
            {
                if (this.editor == null)
                {
                    return null;
                }
                return this.cellIndexUnderMousePointer;
            }
            set
            {
                this.cellIndexUnderMousePointer = value;
            }
        }

        public void SetTooltipInfo(Worksheet worksheet, CellIndex cellIndex, string tooltipInfo)
        {
            // Passing null text makes the cell behave as having no tooltip, because every lookup
            // here tests for null.
            SetInfo(this.toolTipValidations, worksheet, cellIndex, tooltipInfo);
        }

        public string GetTooltipInfo(Worksheet worksheet, CellIndex cellIndex)
        {
            return GetInfo(this.toolTipValidations, worksheet, cellIndex);
        }

        private void ActiveSheetEditorChanged(object sender, EventArgs e)
        {
            this.AttachToMouseEnter();
        }

        private void AttachToMouseEnter()
        {
            // Detaching from the previous editor first keeps only one editor wired and avoids
            // handling each event twice after switching back.
            if (this.editor != null)
            {
                this.editor.MouseMove -= this.editor_MouseEnter;
                this.editor.MouseLeave -= this.editor_MouseLeave;
            }

            this.editor = this.RadSpreadsheet.ActiveWorksheetEditor;
            if (this.editor != null)
            {
                this.editor.MouseMove += this.editor_MouseEnter;
                this.editor.MouseLeave += this.editor_MouseLeave;
            }
        }

        private CellIndex searchCellIndexWithTooltipItem(Worksheet worksheet, CellIndex originalCellIndex)
        {
            CellIndex result = null;
            if (GetTooltipInfo(worksheet, originalCellIndex) != null)
            {
                return originalCellIndex;
            }
            CellRange range;
            // The merged check uses the stored pointer cell, which the mouse-move handler has just
            // set to the same index as originalCellIndex.
            if (worksheet.Cells.GetIsMerged(CellIndexUnderMousePointer) && worksheet.Cells.TryGetContainingMergedRange(CellIndexUnderMousePointer, out range))
            {
                int minRow = Math.Min(range.FromIndex.RowIndex, range.ToIndex.RowIndex);
                int maxRow = Math.Max(range.FromIndex.RowIndex, range.ToIndex.RowIndex);
                int minColumn = Math.Min(range.FromIndex.ColumnIndex, range.ToIndex.ColumnIndex);
                int maxColumn = Math.Max(range.FromIndex.ColumnIndex, range.ToIndex.ColumnIndex);
                for (int i = minRow; i <= maxRow; i++)
                {
                    for (int j = minColumn; j <= maxColumn; j++)
                    {
                        CellIndex newCellIndex = new CellIndex(i, j);
                        if (GetTooltipInfo(worksheet, newCellIndex) != null)
                        {
                            result = newCellIndex;
                            // This break leaves only the column loop, so later rows still
                            // overwrite result. In a merged range over rows 0 to 1 and columns 0
                            // to 1, with text at (0,1) and (1,0), the search returns (1,0).
                            break;
                        }
                    }
                }

            }
            return result;
        }

        /// <summary>
        /// Subscribed to MouseMove despite its name, so it runs for every pointer move over the
        /// active editor.
        /// </summary>
        private void editor_MouseEnter(object sender, MouseEventArgs e)
        {
            IRadWorksheetEditorPresenter presenter = radSpreadsheet.ActiveWorksheetEditor.ActivePresenter;
            if (presenter != null)
            {
                Point mousePosition = e.GetPosition(presenter as UIElement);

                this.CellIndexUnderMousePointer = presenter.GetCellIndexFromViewPoint(mousePosition);
                if (editor != null)
                {
                    // Pointing anywhere in a merged block whose text sits on another cell of that
                    // block still selects the cell with the text.
                    CellIndex updatedCellIndex = this.searchCellIndexWithTooltipItem(editor.Worksheet, CellIndexUnderMousePointer);
                    if (updatedCellIndex != null)
                    {
                        CellIndexUnderMousePointer = updatedCellIndex;
                    }
                }
                // A cell equal to the last one handled means nothing has changed, so no redraw is
                // requested.
                if (this.CellIndexUnderMousePointer == this.lastCellIndex)
                {
                    return;
                }

                this.lastCellIndex = this.CellIndexUnderMousePointer;
            }

            if (editor != null)
            {
                Worksheet sheet = editor.Worksheet;
                CellIndex activeCellIndex = this.CellIndexUnderMousePointer;

                // A new tooltip cell always invalidates so the layer shows its text. A plain cell
                // invalidates only once, right after a tooltip cell, to clear it, and later plain
                // cells cause no redraw.
                if (this.ShouldInvalidateLayoutOnMouseChanged(sheet, activeCellIndex))
                {
                    this.RadSpreadsheet.ActiveWorksheetEditor.InvalidatePresenterLayout();
                    this.hasInvalidatedLayoutOnPreviousMouseChange = true;
                }
                else if (this.hasInvalidatedLayoutOnPreviousMouseChange)
                {
                    this.RadSpreadsheet.ActiveWorksheetEditor.InvalidatePresenterLayout();
                    this.hasInvalidatedLayoutOnPreviousMouseChange = false;
                }
            }
        }

        private void editor_MouseLeave(object sender, MouseEventArgs e)
        {
            // Clearing both indexes makes ActiveTooltipCellIndex null, and the invalidation lets
            // the layer drop any open tooltip; the next move is then treated as new.
            this.CellIndexUnderMousePointer = null;
            this.lastCellIndex = null;
            this.RadSpreadsheet.ActiveWorksheetEditor.InvalidatePresenterLayout();
            this.hasInvalidatedLayoutOnPreviousMouseChange = false;
        }


        private bool ShouldInvalidateLayoutOnMouseChanged(Worksheet worksheet, CellIndex activeCellIndex)
        {
            return this.GetTooltipInfo(worksheet, activeCellIndex) != null;
        }

        private static void SetInfo<T>(Dictionary<Worksheet, Dictionary<CellIndex, T>> infosCollection, Worksheet worksheet, CellIndex cellIndex, T info)
        {
            Dictionary<CellIndex, T> cellIndexToInfo;
            if (!infosCollection.TryGetValue(worksheet, out cellIndexToInfo))
            {
                cellIndexToInfo = new Dictionary<CellIndex, T>();
                infosCollection.Add(worksheet, cellIndexToInfo);
            }

            cellIndexToInfo[cellIndex] = info;
        }

        private static T GetInfo<T>(Dictionary<Worksheet, Dictionary<CellIndex, T>> infosCollection, Worksheet worksheet, CellIndex cellIndex)
        {
            Dictionary<CellIndex, T> cellIndexToInfo;
            T result;
            if (infosCollection.TryGetValue(worksheet, out cellIndexToInfo) &&
                cellIndexToInfo.TryGetValue(cellIndex, out result))
            {
                return result;
            }

            // A missing worksheet or cell gives default(T), which is null for string tooltips.
            return default(T);
        }
    }
}
