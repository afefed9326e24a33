// Stand-in for Excel's automation objects (Microsoft.Office.Interop.Excel: Application with ProgId "Excel.Application",
// Workbooks, Workbook, Sheets, Worksheet, Range, Font, Global), which neither Mono nor NuGet has. The work is done by
// ClosedXML on real .xlsx workbooks: a workbook saved here is an Office Open XML file whatever its file name says.
// There is no Excel window: Visible and Interactive are kept, not shown. File names may use '\' as on Windows.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    [ComVisible(true)]
    [ProgId("Excel.Application")]
    public partial class Application
    {
        internal readonly List<Workbook> Open = new List<Workbook>();
        internal Workbook Active;

        public Application()
        {
            Workbooks = new Workbooks(this);
            Interactive = true;
        }

        public Workbooks Workbooks { get; private set; }

        /// <summary>Whether Excel's window shows; the stand-in has none.</summary>
        public bool Visible { get; set; }

        /// <summary>Whether Excel takes the user's input; the stand-in has no user.</summary>
        public bool Interactive { get; set; }

        /// <summary>The worksheets of the active workbook.</summary>
        public Sheets Worksheets
        {
            get
            {
                if (Active == null) throw new COMException("No workbook is open.");
                return Active.Worksheets;
            }
        }

        /// <summary>Ends Excel: every open workbook is closed without saving.</summary>
        public void Quit()
        {
            foreach (Workbook w in Open.ToArray()) w.Close();
        }

        internal static string FilePath(object fileName)
        {
            return Convert.ToString(fileName, CultureInfo.InvariantCulture).Replace('\\', Path.DirectorySeparatorChar);
        }
    }

    /// <summary>Excel's global object; the programs only make it.</summary>
    public partial class Global
    {
    }

    public partial class Workbooks
    {
        readonly Application app;

        internal Workbooks(Application app)
        {
            this.app = app;
        }

        public int Count
        {
            get { return app.Open.Count; }
        }

        /// <summary>A new workbook of one sheet, "Sheet1"; it becomes the active workbook.</summary>
        public Workbook Add(object Template = null)
        {
            XLWorkbook xl = new XLWorkbook();
            xl.Worksheets.Add("Sheet1");
            return new Workbook(app, xl, null);
        }

        /// <summary>Opens a workbook file; it becomes the active workbook. A missing file is an error, as in Excel.</summary>
        public Workbook Open(string Filename, object UpdateLinks = null, object ReadOnly = null)
        {
            string path = Application.FilePath(Filename);
            if (!File.Exists(path)) throw new COMException("'" + Filename + "' could not be found.");
            // ClosedXML reads the stream it loaded from again when it saves: the file's bytes in memory.
            return new Workbook(app, new XLWorkbook(new MemoryStream(File.ReadAllBytes(path))), Path.GetFullPath(path));
        }
    }

    public partial class Workbook
    {
        readonly Application app;
        internal readonly XLWorkbook Xl;
        string path;

        internal Workbook(Application app, XLWorkbook xl, string path)
        {
            this.app = app;
            Xl = xl;
            this.path = path;
            Worksheets = new Sheets(this);
            app.Open.Add(this);
            app.Active = this;
        }

        public Sheets Worksheets { get; private set; }

        public string FullName
        {
            get { return path ?? ""; }
        }

        public void SaveAs(object Filename)
        {
            path = Path.GetFullPath(Application.FilePath(Filename));
            Save();
        }

        public void Save()
        {
            if (path == null) throw new COMException("The workbook has no file name yet: use SaveAs.");
            // ClosedXML reads the stream it saved to again at the next save, and Mono's packaging closes the stream it
            // wrote before ClosedXML rewinds it: it gets a stream in memory that it cannot close, kept by the workbook.
            MemoryStream s = new MemoryStream();
            Xl.SaveAs(new UnclosedStream(s));
            File.WriteAllBytes(path, s.ToArray());
        }

        /// <summary>Closes the workbook without saving it.</summary>
        public void Close(object SaveChanges = null, object Filename = null)
        {
            app.Open.Remove(this);
            if (app.Active == this) app.Active = app.Open.Count > 0 ? app.Open[app.Open.Count - 1] : null;
            Xl.Dispose();
        }
    }

    /// <summary>The worksheets of a workbook, numbered from 1.</summary>
    public partial class Sheets
    {
        readonly Workbook book;

        internal Sheets(Workbook book)
        {
            this.book = book;
        }

        public int Count
        {
            get { return book.Xl.Worksheets.Count; }
        }

        /// <summary>By number (from 1) or by name.</summary>
        public Worksheet this[object Index]
        {
            get
            {
                IXLWorksheet ws = Index is string name ? book.Xl.Worksheet(name) : book.Xl.Worksheet(Convert.ToInt32(Index, CultureInfo.InvariantCulture));
                return new Worksheet(ws);
            }
        }

        /// <summary>A new worksheet "SheetN" before the sheet Before, after the sheet After, else first.</summary>
        public Worksheet Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            int position = 1;
            if (Before is Worksheet b) position = b.Xl.Position;
            else if (After is Worksheet a) position = a.Xl.Position + 1;
            int n = 1;
            while (book.Xl.Worksheets.Contains("Sheet" + n)) n++;
            return new Worksheet(book.Xl.Worksheets.Add("Sheet" + n, position));
        }
    }

    public partial class Worksheet
    {
        internal readonly IXLWorksheet Xl;

        internal Worksheet(IXLWorksheet xl)
        {
            Xl = xl;
            EnableCalculation = true;
        }

        /// <summary>The sheet's name; a name Excel refuses (over 31 characters, or with : \ / ? * [ ]) is an error.</summary>
        public string Name
        {
            get { return Xl.Name; }
            set { Xl.Name = value; }
        }

        /// <summary>Whether Excel recalculates the sheet; kept only, the stand-in computes no formulas.</summary>
        public bool EnableCalculation { get; set; }

        /// <summary>All cells of the sheet: Cells(row, column) is one cell.</summary>
        public Range Cells
        {
            get { return new Range(Xl, 1, 1); }
        }

        /// <summary>Deletes the sheet; a workbook keeps at least one, as in Excel.</summary>
        public void Delete()
        {
            if (Xl.Workbook.Worksheets.Count == 1) throw new COMException("A workbook must contain at least one visible worksheet.");
            Xl.Delete();
        }
    }

    /// <summary>A cell, or the cells from a top left cell on (Cells(row, column) counts from there).</summary>
    public partial class Range
    {
        readonly IXLWorksheet sheet;
        readonly int row, column;

        internal Range(IXLWorksheet sheet, int row, int column)
        {
            this.sheet = sheet;
            this.row = row;
            this.column = column;
        }

        /// <summary>The cell at RowIndex, ColumnIndex (from 1) of the range; setting it sets that cell's value.</summary>
        public object this[object RowIndex, object ColumnIndex]
        {
            get { return Cell(RowIndex, ColumnIndex); }
            set { Cell(RowIndex, ColumnIndex).Value = value; }
        }

        Range Cell(object rowIndex, object columnIndex)
        {
            return new Range(sheet, row + Convert.ToInt32(rowIndex, CultureInfo.InvariantCulture) - 1,
                column + Convert.ToInt32(columnIndex, CultureInfo.InvariantCulture) - 1);
        }

        /// <summary>
        /// The value of the (top left) cell. A text that reads as a number in the current culture is stored as the
        /// number, as Excel does with what is entered; Nothing empties the cell.
        /// </summary>
        public object Value
        {
            get
            {
                XLCellValue v = sheet.Cell(row, column).Value;
                if (v.IsBlank) return null;
                if (v.IsNumber) return v.GetNumber();
                if (v.IsBoolean) return v.GetBoolean();
                if (v.IsDateTime) return v.GetDateTime();
                return v.ToString(CultureInfo.CurrentCulture);
            }
            set
            {
                IXLCell cell = sheet.Cell(row, column);
                if (value is string s && double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, out double number))
                    cell.Value = number;
                else
                    cell.Value = XLCellValue.FromObject(value, CultureInfo.CurrentCulture);
            }
        }

        public Font Font
        {
            get { return new Font(sheet.Cell(row, column).Style.Font); }
        }
    }

    public partial class Font
    {
        readonly IXLFont font;

        internal Font(IXLFont font)
        {
            this.font = font;
        }

        public bool Bold
        {
            get { return font.Bold; }
            set { font.Bold = value; }
        }
    }

    /// <summary>A stream whose Close leaves the stream under it open.</summary>
    sealed class UnclosedStream : Stream
    {
        readonly Stream inner;

        internal UnclosedStream(Stream inner)
        {
            this.inner = inner;
        }

        public override bool CanRead { get { return inner.CanRead; } }
        public override bool CanSeek { get { return inner.CanSeek; } }
        public override bool CanWrite { get { return inner.CanWrite; } }
        public override long Length { get { return inner.Length; } }
        public override long Position { get { return inner.Position; } set { inner.Position = value; } }
        public override void Flush() { inner.Flush(); }
        public override int Read(byte[] buffer, int offset, int count) { return inner.Read(buffer, offset, count); }
        public override long Seek(long offset, SeekOrigin origin) { return inner.Seek(offset, origin); }
        public override void SetLength(long value) { inner.SetLength(value); }
        public override void Write(byte[] buffer, int offset, int count) { inner.Write(buffer, offset, count); }
        protected override void Dispose(bool disposing) { }
    }
}
