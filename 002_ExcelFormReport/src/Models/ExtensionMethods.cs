/*
 * Helper extensions used across the editor: text formatting for numbers and angles, writing an
 * embedded resource to disk, and reaching realized rows and cells in a virtualized WPF DataGrid.
 * It also has spreadsheet helpers that colour a range and turn the worksheet's current selection
 * into ranges or index lists relative to a data area. GetCell builds on GetRow and GetVisualChild.
 * The selection helpers read the worksheet's selected ranges at the moment they are called.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Models
{
    public static class ExtensionMethods
    {
        /// <summary>
        /// Fixed-point format with the given number of digits in the current culture; for example,
        /// 3.14159 with 2 gives 3.14.
        /// </summary>
        public static string ToFormattedString(this double value, int decimalPlaces)
        {
            return string.Format("{0:F" + decimalPlaces + "}", value);
        }

        /// <summary>
        /// Formats decimal degrees as degrees, two-digit minutes and two-digit seconds. Seconds are
        /// rounded half up and carried into minutes and then degrees. For example, 1.99999 gives
        /// minute 59 and about 59.96 seconds, which rounds to 60; that carries minute to 60 and
        /// then degree to 2, giving 2°00'00". An input of 12.5 gives 12°30'00".
        /// </summary>
        public static string ToDegMinSecond(this double angle)
        {
            string stringAngle = angle.ToString();
            bool isneg = false;

            // The sign is remembered here and all later arithmetic works on the absolute value.
            if (angle < 0)
            {
                isneg = true;
            }
            angle = Math.Abs(angle);
            int degree = (int)Math.Abs(angle);
            double tmpCalc1 = (angle - degree) * 60;
            int minute = (int)tmpCalc1;
            double tmpCalc2 = (tmpCalc1 - minute) * 60;
            int second = (int)tmpCalc2;
            if (tmpCalc2 - second >= 0.50)
            {
                second++;
            }
            if (second >= 60)
            {
                minute++;
                second -= 60;
            }
            if (minute >= 60)
            {
                degree++;
                if (degree == 0)
                {
                    isneg = false;
                }
                minute -= 60;
            }
            if (isneg)
            {
                degree = -degree;
            }
            stringAngle = degree + "°";
            if (minute < 10 && minute >= 0)
            {
                stringAngle += "0";
            }
            stringAngle = stringAngle + minute + "\'";
            if (second < 10 && second >= 0)
            {
                stringAngle += "0";
            }
            stringAngle = stringAngle + second + "\"";
            // When degree is 0, negating it leaves no minus sign, so one is prefixed. For example,
            // -0.5 gives 0°30'00" and becomes -0°30'00". Non-zero negative degrees already carry
            // their sign.
            if (degree < 10 && degree >= 0)
            {
                if (isneg) { stringAngle = "-" + stringAngle; }
            }

            return stringAngle;
        }

        public static ObservableCollection<T> ToObservableCollection<T>(this IEnumerable<T> col)
        {
            return new ObservableCollection<T>(col);
        }

        /// <summary>
        /// Copies the named manifest resource to filename, creating or overwriting the file.
        /// Returns true once the bytes are written, and false when the resource is not found or any
        /// exception occurs.
        /// </summary>
        public static bool ExtractEmbeddedResourceToFile(this Assembly assembly, string resourceName, string filename)
        {
            bool retVal = false;

            try
            {
                using (Stream stream = assembly.GetManifestResourceStream(resourceName))
                {
                    if (stream != null)
                    {
                        using (FileStream fs = new FileStream(filename, FileMode.Create))
                        {
                            // The whole resource is buffered in memory at once, sized from the
                            // stream's Length.
                            Byte[] buffer = new Byte[stream.Length];

                            stream.Read(buffer, 0, buffer.Length);
                            fs.Write(buffer, 0, buffer.Length);

                            retVal = true;
                        }
                    }
                }
            }
            catch (Exception) { retVal = false; }

            return retVal;
        }

        /// <summary>
        /// With row virtualization, an off-screen row has no container and ContainerFromIndex
        /// returns null. Forcing layout and scrolling the item into view generates it, though the
        /// result can still be null.
        /// </summary>
        public static DataGridRow GetRow(this DataGrid dataGrid, int rowIndex)
        {
            var row = (DataGridRow)dataGrid.ItemContainerGenerator.ContainerFromIndex(rowIndex);
            if (row == null)
            {
                dataGrid.UpdateLayout();
                dataGrid.ScrollIntoView(dataGrid.Items[rowIndex]);
                row = (DataGridRow)dataGrid.ItemContainerGenerator.ContainerFromIndex(rowIndex);
            }
            return row;
        }

        /// <summary>
        /// Finds the cell by first realizing the row, then its cells presenter, then the column's
        /// container. It scrolls to the column if that container is not yet generated, and returns
        /// null if the row or presenter cannot be found.
        /// </summary>
        public static DataGridCell GetCell(this DataGrid dataGrid, int rowIndex, int columnIndex)
        {
            DataGridRow row = GetRow(dataGrid, rowIndex);
            if (row != null)
            {
                var presenter = GetVisualChild<System.Windows.Controls.Primitives.DataGridCellsPresenter>(row);
                // Until the row's template is applied no DataGridCellsPresenter is found, and
                // presenter is null here.
                if (presenter == null)
                {
                    row.ApplyTemplate();
                    presenter = GetVisualChild<System.Windows.Controls.Primitives.DataGridCellsPresenter>(row);
                    if (presenter == null)
                    {
                        return null;
                    }
                }
                var cell = (DataGridCell)(object)presenter.ItemContainerGenerator.ContainerFromIndex(columnIndex);
                if (cell == null)
                {
                    dataGrid.ScrollIntoView(row, dataGrid.Columns[columnIndex]);
                    cell = (DataGridCell)(object)presenter.ItemContainerGenerator.ContainerFromIndex(columnIndex);
                }
                return cell;
            }

            return null;
        }

        /// <summary>
        /// Depth-first search of the visual tree that returns the first descendant of type T in
        /// child order, or null when there is none. The parent itself is not tested.
        /// </summary>
        public static T GetVisualChild<T>(Visual parent) where T : Visual
        {
            T child = default(T);
            int numVisuals = VisualTreeHelper.GetChildrenCount(parent);
            for (int i = 0; i < numVisuals; i++)
            {
                Visual v = (Visual)VisualTreeHelper.GetChild(parent, i);
                child = v as T;
                if (child == null)
                {
                    child = GetVisualChild<T>(v);
                }
                if (child != null)
                {
                    break;
                }
            }

            return child;
        }


        /// <summary>
        /// Paints every cell in the range with one colour, expressed as a horizontal gradient whose
        /// two stops are the same colour. Bounds are normalised so reversed ranges work, and a null
        /// range does nothing.
        /// </summary>
        public static void FillColorInCellRange(this Worksheet workSheet, CellRange cellRange, Color brush)
        {
            if (cellRange == null)
            {
                return;
            }
            var rowIndex1 = Math.Min(cellRange.FromIndex.RowIndex, cellRange.ToIndex.RowIndex);
            var rowIndex2 = Math.Max(cellRange.FromIndex.RowIndex, cellRange.ToIndex.RowIndex);
            var columnIndex1 = Math.Min(cellRange.FromIndex.ColumnIndex, cellRange.ToIndex.ColumnIndex);
            var columnIndex2 = Math.Max(cellRange.FromIndex.ColumnIndex, cellRange.ToIndex.ColumnIndex);

            for (int rowIndex = rowIndex1; rowIndex <= rowIndex2; rowIndex++)
            {
                for (int columnIndex = columnIndex1; columnIndex <= columnIndex2; columnIndex++)
                {
                    CellIndex index = new CellIndex(rowIndex, columnIndex);

                    CellSelection cell = workSheet.Cells[index];

                    GradientFill brushEx = new GradientFill(GradientType.Horizontal, brush, brush);
                    cell.SetFill(brushEx);
                }
            }
        }

        public enum CellRangeOrientation
        {
            Rowwise, Columnwise
        };

        /// <summary>
        /// For each selected range, builds a range limited to the data area's span. When the data
        /// area is one row, its columns are kept and the selection's rows are used; otherwise its
        /// rows are kept and the selection's columns are used. Example: a data area covering rows
        /// 2–9 of column 3 and a selection of columns 5–6 give rows 2–9, columns 5–6. Data area
        /// bounds are used as given, not normalised.
        /// </summary>
        public static List<CellRange> GetIgnoredAreaCellRanges(this Worksheet workSheet, CellRange dataAreaCellRange)
        {
            var cellRangeOrientation = dataAreaCellRange.RowCount == 1 ? CellRangeOrientation.Rowwise : CellRangeOrientation.Columnwise;

            List<CellRange> ignoredCellRanges = new List<CellRange>();
            foreach (var cellRange in workSheet.ViewState.SelectionState.SelectedRanges)
            {
                int rowIndex1, rowIndex2, columnIndex1, columnIndex2;
                if (cellRangeOrientation == CellRangeOrientation.Rowwise)
                {
                    columnIndex1 = dataAreaCellRange.FromIndex.ColumnIndex;
                    columnIndex2 = dataAreaCellRange.ToIndex.ColumnIndex;
                    rowIndex1 = Math.Min(cellRange.FromIndex.RowIndex, cellRange.ToIndex.RowIndex);
                    rowIndex2 = Math.Max(cellRange.FromIndex.RowIndex, cellRange.ToIndex.RowIndex);
                }
                else
                {
                    rowIndex1 = dataAreaCellRange.FromIndex.RowIndex;
                    rowIndex2 = dataAreaCellRange.ToIndex.RowIndex;
                    columnIndex1 = Math.Min(cellRange.FromIndex.ColumnIndex, cellRange.ToIndex.ColumnIndex);
                    columnIndex2 = Math.Max(cellRange.FromIndex.ColumnIndex, cellRange.ToIndex.ColumnIndex);
                }

                ignoredCellRanges.Add(new CellRange(rowIndex1, columnIndex1, rowIndex2, columnIndex2));
            }

            return ignoredCellRanges;
        }

        /// <summary>
        /// Lists the selected row indices when the data area is one row, otherwise the selected
        /// column indices, one entry for each index of each selected range. Overlapping selections
        /// give repeated values. Example: a multi-row data area and a selection spanning columns
        /// 4–6 give 4, 5, 6.
        /// </summary>
        public static List<int> GetIgnoreList(this Worksheet workSheet, CellRange dataAreaCellRange)
        {
            List<int> ignoreList = new List<int>();
            var cellRangeOrientation = dataAreaCellRange.RowCount == 1 ? CellRangeOrientation.Rowwise : CellRangeOrientation.Columnwise;
            foreach (var cellRange in workSheet.ViewState.SelectionState.SelectedRanges)
            {
                int rowIndex2, columnIndex1, columnIndex2;
                if (cellRangeOrientation == CellRangeOrientation.Rowwise)
                {
                    columnIndex2 = dataAreaCellRange.ToIndex.ColumnIndex;
                    int rowIndex0 = Math.Min(cellRange.FromIndex.RowIndex, cellRange.ToIndex.RowIndex);
                    rowIndex2 = Math.Max(cellRange.FromIndex.RowIndex, cellRange.ToIndex.RowIndex);
                    for (int rowIndex = rowIndex0; rowIndex <= rowIndex2; rowIndex++)
                    {
                        ignoreList.Add(rowIndex);
                    }
                }
                else
                {
                    rowIndex2 = dataAreaCellRange.ToIndex.RowIndex;
                    columnIndex1 = Math.Min(cellRange.FromIndex.ColumnIndex, cellRange.ToIndex.ColumnIndex);
                    columnIndex2 = Math.Max(cellRange.FromIndex.ColumnIndex, cellRange.ToIndex.ColumnIndex);

                    for (int columnIndex = columnIndex1; columnIndex <= columnIndex2; columnIndex++)
                    {
                        ignoreList.Add(columnIndex);
                    }
                }
            }

            return ignoreList;
        }


    }
}
