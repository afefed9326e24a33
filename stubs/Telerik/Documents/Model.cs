// Stand-in for Telerik Document Processing's spreadsheet model (Telerik.Windows.Documents.Spreadsheet.Model), which is
// not served: the members the spreadsheet report (ExcelFormReport) and viewer (ExcelViewer) call, over ClosedXML's workbook. Indexes are
// 0-based as in the callers (ClosedXML's are 1-based); sizes are device-independent pixels (ClosedXML keeps row
// heights in points and column widths in characters). Members typed with WPF types (Color, FontFamily) serve the
// designer and viewer only.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using ClosedXML.Excel;
using Telerik.Windows.Documents.Spreadsheet.Model.Protection;
using Telerik.Windows.Documents.Spreadsheet.Model.Shapes;

namespace Telerik.Windows.Documents.Spreadsheet.Model
{
    public class Workbook
    {
        private Worksheet activeWorksheet;

        public Workbook() : this(new XLWorkbook())
        {
        }

        internal Workbook(XLWorkbook workbook)
        {
            XLWorkbook = workbook;
            Worksheets = new WorksheetCollection(this);
            activeWorksheet = Worksheets.FirstOrDefault(sheet => sheet.XLWorksheet.TabActive) ?? Worksheets.FirstOrDefault();
        }

        internal XLWorkbook XLWorkbook { get; }

        public WorksheetCollection Worksheets { get; }

        public Worksheet ActiveWorksheet
        {
            get => activeWorksheet != null && Worksheets.Contains(activeWorksheet) ? activeWorksheet : Worksheets.FirstOrDefault();
            set => activeWorksheet = value;
        }

        public Worksheet ActiveSheet => ActiveWorksheet;

        public bool IsProtected { get; private set; }

        public DocumentTheme Theme { get; } = new DocumentTheme();

        public void Protect(string password)
        {
            XLWorkbook.Protect(password);
            IsProtected = true;
        }

        /// <summary>
        /// This stub returns true whenever ClosedXML's call returns and clears IsProtected. Telerik
        /// instead returns false and keeps the workbook protected when the password does not match.
        /// </summary>
        public bool Unprotect(string password)
        {
            XLWorkbook.Unprotect(password);
            IsProtected = false;
            return true;
        }
    }

    public class WorksheetCollection : IEnumerable<Worksheet>
    {
        private readonly Workbook workbook;
        private readonly List<Worksheet> sheets;

        internal WorksheetCollection(Workbook workbook)
        {
            this.workbook = workbook;
            sheets = workbook.XLWorkbook.Worksheets.Select(sheet => new Worksheet(workbook, sheet)).ToList();
        }

        public int Count => sheets.Count;

        public Worksheet this[int index] => sheets[index];

        public Worksheet this[string name] => sheets.FirstOrDefault(sheet => sheet.Name == name);

        public Worksheet Add()
        {
            int number = sheets.Count + 1;
            while (sheets.Any(sheet => sheet.Name == "Sheet" + number)) number++;
            var sheet = new Worksheet(workbook, workbook.XLWorkbook.Worksheets.Add("Sheet" + number));
            sheets.Add(sheet);
            return sheet;
        }

        public bool Contains(Worksheet sheet) => sheets.Contains(sheet);

        public IEnumerator<Worksheet> GetEnumerator() => sheets.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public abstract class Sheet
    {
        public abstract string Name { get; }
    }

    public class Worksheet : Sheet
    {
        internal Worksheet(Workbook workbook, IXLWorksheet sheet)
        {
            Workbook = workbook;
            XLWorksheet = sheet;
            Cells = new Cells(this);
            Rows = new Rows(this);
            Columns = new Columns(this);
            Shapes = new ShapeCollection(this);
            ViewState = new WorksheetViewState();
        }

        internal IXLWorksheet XLWorksheet { get; }

        public Workbook Workbook { get; }

        public override string Name => XLWorksheet.Name;

        public Cells Cells { get; }

        public Rows Rows { get; }

        public Columns Columns { get; }

        public ShapeCollection Shapes { get; }

        public WorksheetViewState ViewState { get; }

        public RowHeight DefaultRowHeight => new RowHeight(Units.PointsToPixels(XLWorksheet.RowHeight), false);

        public ColumnWidth DefaultColumnWidth => new ColumnWidth(Units.CharactersToPixels(XLWorksheet.ColumnWidth), false);

        public bool IsProtected => XLWorksheet.Protection.IsProtected;

        /// <summary>
        /// The options argument is ignored here, unlike Telerik, which applies it to what the
        /// protected sheet allows.
        /// </summary>
        public void Protect(string password, WorksheetProtectionOptions options)
        {
            XLWorksheet.Protect(password);
        }

        /// <summary>
        /// This stub returns true whenever ClosedXML's call returns, unlike Telerik, which returns
        /// false for a password that does not match.
        /// </summary>
        public bool Unprotect(string password)
        {
            XLWorksheet.Unprotect(password);
            return true;
        }
    }

    /// <summary>The selection and active cell a view keeps for a sheet (the first cell until a view changes it).</summary>
    public class WorksheetViewState
    {
        public SelectionState SelectionState { get; set; } = new SelectionState();
    }

    public class SelectionState
    {
        public CellIndex ActiveCellIndex { get; set; } = new CellIndex(0, 0);

        public IEnumerable<CellRange> SelectedRanges { get; set; } = new[] { new CellRange(0, 0, 0, 0) };
    }

    internal static class Units
    {
        public static double PointsToPixels(double points) => points * 96 / 72;

        public static double PixelsToPoints(double pixels) => pixels * 72 / 96;

        // Excel's column width is in characters of the default font's widest digit (7 pixels) plus 5 pixels of padding.
        public static double CharactersToPixels(double characters) => Math.Round(characters * 7 + 5, 2);

        public static double PixelsToCharacters(double pixels) => Math.Max(0, (pixels - 5) / 7);

        public static XLColor ToXLColor(System.Windows.Media.Color color) => XLColor.FromArgb(color.A, color.R, color.G, color.B);
    }

    public class CellIndex : IEquatable<CellIndex>
    {
        public CellIndex(int rowIndex, int columnIndex)
        {
            RowIndex = rowIndex;
            ColumnIndex = columnIndex;
        }

        public int RowIndex { get; }

        public int ColumnIndex { get; }

        public bool Equals(CellIndex other) => !(other is null) && RowIndex == other.RowIndex && ColumnIndex == other.ColumnIndex;

        public override bool Equals(object obj) => Equals(obj as CellIndex);

        public override int GetHashCode() => RowIndex * 16384 + ColumnIndex;

        public static bool operator ==(CellIndex left, CellIndex right) => left is null ? right is null : left.Equals(right);

        public static bool operator !=(CellIndex left, CellIndex right) => !(left == right);

        public override string ToString() => XLHelper.GetColumnLetterFromNumber(ColumnIndex + 1) + (RowIndex + 1);
    }

    public class CellRange : IEquatable<CellRange>
    {
        public CellRange(int fromRowIndex, int fromColumnIndex, int toRowIndex, int toColumnIndex)
            : this(new CellIndex(fromRowIndex, fromColumnIndex), new CellIndex(toRowIndex, toColumnIndex))
        {
        }

        public CellRange(CellIndex fromIndex, CellIndex toIndex)
        {
            FromIndex = new CellIndex(Math.Min(fromIndex.RowIndex, toIndex.RowIndex), Math.Min(fromIndex.ColumnIndex, toIndex.ColumnIndex));
            ToIndex = new CellIndex(Math.Max(fromIndex.RowIndex, toIndex.RowIndex), Math.Max(fromIndex.ColumnIndex, toIndex.ColumnIndex));
        }

        public CellIndex FromIndex { get; }

        public CellIndex ToIndex { get; }

        public int RowCount => ToIndex.RowIndex - FromIndex.RowIndex + 1;

        public int ColumnCount => ToIndex.ColumnIndex - FromIndex.ColumnIndex + 1;

        public bool Contains(CellIndex index) => index != null
            && index.RowIndex >= FromIndex.RowIndex && index.RowIndex <= ToIndex.RowIndex
            && index.ColumnIndex >= FromIndex.ColumnIndex && index.ColumnIndex <= ToIndex.ColumnIndex;

        public bool Contains(int rowIndex, int columnIndex) => Contains(new CellIndex(rowIndex, columnIndex));

        public bool Contains(CellRange range) => range != null && Contains(range.FromIndex) && Contains(range.ToIndex);

        public bool IsSingleCell => RowCount == 1 && ColumnCount == 1;

        public bool Equals(CellRange other) => !(other is null) && FromIndex == other.FromIndex && ToIndex == other.ToIndex;

        public override bool Equals(object obj) => Equals(obj as CellRange);

        public override int GetHashCode() => FromIndex.GetHashCode() * 31 + ToIndex.GetHashCode();

        public override string ToString() => FromIndex + ":" + ToIndex;

        internal IXLRange ToXLRange(IXLWorksheet sheet) =>
            sheet.Range(FromIndex.RowIndex + 1, FromIndex.ColumnIndex + 1, ToIndex.RowIndex + 1, ToIndex.ColumnIndex + 1);

        internal static CellRange FromXLRange(IXLRangeBase range) => new CellRange(
            range.RangeAddress.FirstAddress.RowNumber - 1, range.RangeAddress.FirstAddress.ColumnNumber - 1,
            range.RangeAddress.LastAddress.RowNumber - 1, range.RangeAddress.LastAddress.ColumnNumber - 1);
    }

    public enum CellMergeState
    {
        NotMerged,
        TopLeftCellInMergedRange,
        NonTopLeftCellInMergedRange
    }

    public enum RemoveShiftType
    {
        Left,
        Up
    }

    public enum PasteType
    {
        All,
        Values,
        Formulas,
        Formats
    }

    public class PasteOptions
    {
        public PasteOptions(PasteType pasteType, bool skipBlanks = false)
        {
            PasteType = pasteType;
            SkipBlanks = skipBlanks;
        }

        public PasteType PasteType { get; }

        public bool SkipBlanks { get; }
    }

    /// <summary>A copied block of cells (values and formats), kept apart from its sheet so that it outlives changes there.</summary>
    public class WorksheetFragment
    {
        internal WorksheetFragment(IXLRange range)
        {
            var store = new XLWorkbook().Worksheets.Add("Fragment");
            store.Cell(1, 1).CopyFrom(range);
            Range = store.Range(1, 1, range.RowCount(), range.ColumnCount());
        }

        internal IXLRange Range { get; }
    }

    public class Cells
    {
        private readonly Worksheet worksheet;

        internal Cells(Worksheet worksheet)
        {
            this.worksheet = worksheet;
        }

        public CellSelection this[CellIndex index] => new CellSelection(worksheet, new CellRange(index, index));

        public CellSelection this[int rowIndex, int columnIndex] => this[new CellIndex(rowIndex, columnIndex)];

        public CellSelection this[CellRange range] => new CellSelection(worksheet, range);

        public CellSelection this[CellIndex fromIndex, CellIndex toIndex] => new CellSelection(worksheet, new CellRange(fromIndex, toIndex));

        public CellSelection this[int fromRowIndex, int fromColumnIndex, int toRowIndex, int toColumnIndex] =>
            new CellSelection(worksheet, new CellRange(fromRowIndex, fromColumnIndex, toRowIndex, toColumnIndex));

        public void Remove(CellRange range, RemoveShiftType shiftType)
        {
            range.ToXLRange(worksheet.XLWorksheet).Delete(shiftType == RemoveShiftType.Up ? XLShiftDeletedCells.ShiftCellsUp : XLShiftDeletedCells.ShiftCellsLeft);
        }

        public bool GetIsMerged(CellIndex index) => TryGetContainingMergedRange(index, out _);

        public bool TryGetContainingMergedRange(CellIndex index, out CellRange range)
        {
            range = worksheet.XLWorksheet.MergedRanges.Select(CellRange.FromXLRange).FirstOrDefault(merged => merged.Contains(index));
            return range != null;
        }

        public CellMergeState GetMergeState(CellIndex index)
        {
            if (!TryGetContainingMergedRange(index, out CellRange range)) return CellMergeState.NotMerged;
            return range.FromIndex == index ? CellMergeState.TopLeftCellInMergedRange : CellMergeState.NonTopLeftCellInMergedRange;
        }
    }

    public class CellSelection
    {
        internal CellSelection(Worksheet worksheet, CellRange range)
        {
            Worksheet = worksheet;
            CellRanges = new[] { range };
        }

        public Worksheet Worksheet { get; }

        public IEnumerable<CellRange> CellRanges { get; }

        private CellRange Range => CellRanges.First();

        private IXLRange XLRange => Range.ToXLRange(Worksheet.XLWorksheet);

        private IXLCell FirstCell => Worksheet.XLWorksheet.Cell(Range.FromIndex.RowIndex + 1, Range.FromIndex.ColumnIndex + 1);

        public RangePropertyValue<ICellValue> GetValue() => new RangePropertyValue<ICellValue>(new CellValue(FirstCell));

        /// <summary>Sets a value as the editor would take it typed: a leading '=' makes a formula, a number a number, anything else text.</summary>
        public bool SetValue(string value)
        {
            foreach (IXLCell cell in XLRange.Cells())
            {
                if (!string.IsNullOrEmpty(value) && value.Length > 1 && value[0] == '=')
                {
                    cell.FormulaA1 = value.Substring(1);
                }
                else if (double.TryParse(value, NumberStyles.Float, CultureInfo.CurrentCulture, out double number))
                {
                    cell.SetValue(number);
                }
                else
                {
                    cell.SetValue(value ?? string.Empty);
                }
            }
            return true;
        }

        public bool SetValue(double value)
        {
            foreach (IXLCell cell in XLRange.Cells()) cell.SetValue(value);
            return true;
        }

        public bool SetValueAsText(string value)
        {
            foreach (IXLCell cell in XLRange.Cells())
            {
                cell.SetValue(value ?? string.Empty);
                cell.Style.NumberFormat.Format = "@";
            }
            return true;
        }

        public void SetFontFamily(ThemableFontFamily value) => XLRange.Style.Font.FontName = value.FamilyName;

        /// <summary>Size in pixels, as the model keeps it.</summary>
        public void SetFontSize(double value) => XLRange.Style.Font.FontSize = Units.PixelsToPoints(value);

        public void SetIsBold(bool value) => XLRange.Style.Font.Bold = value;

        public void SetIsItalic(bool value) => XLRange.Style.Font.Italic = value;

        public void SetForeColor(ThemableColor value) => XLRange.Style.Font.FontColor = value.XLColor;

        public void SetFill(IFill fill) => XLRange.Style.Fill.BackgroundColor = fill.XLColor;

        public RangePropertyValue<ThemableFontFamily> GetFontFamily() =>
            Uniform(cell => cell.Style.Font.FontName, name => new ThemableFontFamily(name));

        public RangePropertyValue<double> GetFontSize() => Uniform(cell => cell.Style.Font.FontSize, Units.PointsToPixels);

        public RangePropertyValue<bool> GetIsBold() => Uniform(cell => cell.Style.Font.Bold, bold => bold);

        public RangePropertyValue<bool> GetIsItalic() => Uniform(cell => cell.Style.Font.Italic, italic => italic);

        public RangePropertyValue<RadHorizontalAlignment> GetHorizontalAlignment() =>
            Uniform(cell => cell.Style.Alignment.Horizontal, alignment =>
                alignment == XLAlignmentHorizontalValues.Left ? RadHorizontalAlignment.Left
                : alignment == XLAlignmentHorizontalValues.Right ? RadHorizontalAlignment.Right
                : alignment == XLAlignmentHorizontalValues.Center ? RadHorizontalAlignment.Center
                : alignment == XLAlignmentHorizontalValues.Justify ? RadHorizontalAlignment.Justify
                : RadHorizontalAlignment.General);

        public RangePropertyValue<RadVerticalAlignment> GetVerticalAlignment() =>
            Uniform(cell => cell.Style.Alignment.Vertical, alignment =>
                alignment == XLAlignmentVerticalValues.Top ? RadVerticalAlignment.Top
                : alignment == XLAlignmentVerticalValues.Center ? RadVerticalAlignment.Center
                : alignment == XLAlignmentVerticalValues.Bottom ? RadVerticalAlignment.Bottom
                : RadVerticalAlignment.Justify);

        public WorksheetFragment Copy() => new WorksheetFragment(XLRange);

        /// <summary>
        /// The options are ignored here: everything in the fragment is copied, including values,
        /// formulas, formats and blank cells. Telerik pastes only what PasteType names and can skip
        /// blanks.
        /// </summary>
        public bool Paste(WorksheetFragment fragment, PasteOptions options)
        {
            FirstCell.CopyFrom(fragment.Range);
            return true;
        }

        private RangePropertyValue<TResult> Uniform<TValue, TResult>(Func<IXLCell, TValue> read, Func<TValue, TResult> convert)
        {
            var values = XLRange.Cells().Select(read).Distinct().ToList();
            return new RangePropertyValue<TResult>(convert(values[0]), values.Count > 1);
        }
    }

    public class RangePropertyValue<T>
    {
        public RangePropertyValue(T value, bool isIndeterminate = false)
        {
            Value = value;
            IsIndeterminate = isIndeterminate;
        }

        public T Value { get; }

        public bool IsIndeterminate { get; }
    }

    public enum CellValueType
    {
        Empty,
        Boolean,
        Number,
        Text,
        Formula,
        Error
    }

    public interface ICellValue
    {
        CellValueType ValueType { get; }

        string RawValue { get; }

        string GetValueAsString(CellValueFormat format);
    }

    internal class CellValue : ICellValue
    {
        private readonly IXLCell cell;

        public CellValue(IXLCell cell)
        {
            this.cell = cell;
        }

        public CellValueType ValueType =>
            cell.HasFormula ? CellValueType.Formula
            : cell.Value.IsBlank ? CellValueType.Empty
            : cell.Value.IsBoolean ? CellValueType.Boolean
            : cell.Value.IsNumber ? CellValueType.Number
            : cell.Value.IsError ? CellValueType.Error
            : CellValueType.Text;

        public string RawValue => cell.HasFormula ? "=" + cell.FormulaA1 : cell.Value.ToString(CultureInfo.CurrentCulture);

        public string GetValueAsString(CellValueFormat format)
        {
            if (cell.Value.IsBlank && !cell.HasFormula) return string.Empty;
            // Any format other than General gives the plain value here, unlike Telerik, which
            // formats the value with the given format string.
            return format == null || format == CellValueFormat.GeneralFormat ? cell.GetFormattedString(CultureInfo.CurrentCulture) : cell.Value.ToString(CultureInfo.CurrentCulture);
        }
    }

    public class CellValueFormat
    {
        public static readonly CellValueFormat GeneralFormat = new CellValueFormat("General");

        public CellValueFormat(string formatString)
        {
            FormatString = formatString;
        }

        public string FormatString { get; }
    }

    public enum RadHorizontalAlignment
    {
        General,
        Left,
        Center,
        Right,
        Justify
    }

    public enum RadVerticalAlignment
    {
        Top,
        Center,
        Bottom,
        Justify
    }

    public class Rows
    {
        private readonly Worksheet worksheet;

        internal Rows(Worksheet worksheet)
        {
            this.worksheet = worksheet;
        }

        public RowSelection this[CellIndex index] => new RowSelection(worksheet.XLWorksheet.Row(index.RowIndex + 1));

        public RowSelection this[int rowIndex] => new RowSelection(worksheet.XLWorksheet.Row(rowIndex + 1));
    }

    public class RowSelection
    {
        private readonly IXLRow row;

        internal RowSelection(IXLRow row)
        {
            this.row = row;
        }

        /// <summary>
        /// IsCustom is always false in this stub, unlike Telerik, which reports whether the row's
        /// height was set rather than left at the default.
        /// </summary>
        public RangePropertyValue<RowHeight> GetHeight() => new RangePropertyValue<RowHeight>(new RowHeight(Units.PointsToPixels(row.Height), false));

        public void SetHeight(RowHeight height) => row.Height = Units.PixelsToPoints(height.Value);
    }

    public class Columns
    {
        private readonly Worksheet worksheet;

        internal Columns(Worksheet worksheet)
        {
            this.worksheet = worksheet;
        }

        public ColumnSelection this[CellIndex index] => new ColumnSelection(worksheet.XLWorksheet.Column(index.ColumnIndex + 1));

        public ColumnSelection this[int columnIndex] => new ColumnSelection(worksheet.XLWorksheet.Column(columnIndex + 1));
    }

    public class ColumnSelection
    {
        private readonly IXLColumn column;

        internal ColumnSelection(IXLColumn column)
        {
            this.column = column;
        }

        /// <summary>
        /// IsCustom is always false in this stub, unlike Telerik, which reports whether the
        /// column's width was set rather than left at the default.
        /// </summary>
        public RangePropertyValue<ColumnWidth> GetWidth() => new RangePropertyValue<ColumnWidth>(new ColumnWidth(Units.CharactersToPixels(column.Width), false));

        public void SetWidth(ColumnWidth width) => column.Width = Units.PixelsToCharacters(width.Value);
    }

    public class RowHeight
    {
        public RowHeight(double value, bool isCustom)
        {
            Value = value;
            IsCustom = isCustom;
        }

        public double Value { get; }

        public bool IsCustom { get; }
    }

    public class ColumnWidth
    {
        public ColumnWidth(double value, bool isCustom)
        {
            Value = value;
            IsCustom = isCustom;
        }

        public double Value { get; }

        public bool IsCustom { get; }
    }

    public class ThemableColor
    {
        public ThemableColor(System.Windows.Media.Color color)
        {
            XLColor = Units.ToXLColor(color);
        }

        internal XLColor XLColor { get; }
    }

    public enum ThemeFontType
    {
        Major,
        Minor
    }

    public enum FontLanguageType
    {
        Latin,
        EastAsian,
        ComplexScript
    }

    public class ThemableFontFamily
    {
        public ThemableFontFamily(string familyName)
        {
            FamilyName = familyName;
        }

        public ThemableFontFamily(ThemeFontType themeFontType)
        {
            ThemeFontType = themeFontType;
            IsFromTheme = true;
        }

        internal string FamilyName { get; }

        public bool IsFromTheme { get; }

        public ThemeFontType ThemeFontType { get; }

        public System.Windows.Media.FontFamily LocalValue => FamilyName == null ? null : new System.Windows.Media.FontFamily(FamilyName);
    }

    /// <summary>The document theme's fonts: both theme fonts are the workbook's default font (Calibri).</summary>
    public class DocumentTheme
    {
        public ThemeFontScheme FontScheme { get; } = new ThemeFontScheme();
    }

    public class ThemeFontScheme
    {
        public ThemeFonts this[ThemeFontType type] => new ThemeFonts();
    }

    public class ThemeFonts
    {
        public ThemeFont this[FontLanguageType language] => new ThemeFont();
    }

    public class ThemeFont
    {
        public System.Windows.Media.FontFamily FontFamily => new System.Windows.Media.FontFamily("Calibri");
    }

    public interface IFill
    {
        XLColor XLColor { get; }
    }

    public enum GradientType
    {
        Horizontal,
        Vertical
    }

    /// <summary>A gradient fill; the cell takes its first colour (equal stops give a solid fill).</summary>
    public class GradientFill : IFill
    {
        public GradientFill(GradientType gradientType, System.Windows.Media.Color color1, System.Windows.Media.Color color2)
        {
            GradientType = gradientType;
            XLColor = Units.ToXLColor(color1);
        }

        public GradientType GradientType { get; }

        public XLColor XLColor { get; }
    }
}

namespace Telerik.Windows.Documents.Spreadsheet.Model.Protection
{
    public class WorksheetProtectionOptions
    {
        public static WorksheetProtectionOptions Default { get; } = new WorksheetProtectionOptions();
    }
}
