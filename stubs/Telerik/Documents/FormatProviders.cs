// Stand-in for Telerik Document Processing's format providers: Xlsx and Xlsm through ClosedXML (an .xlsm keeps its
// macros); Xls import only, its cell values read through ExcelDataReader; CSV and tab-separated TXT are read and
// written here, one sheet (the active one) per file; PDF export is not carried (its only caller, the report's PDF
// export, is never called).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using ClosedXML.Excel;
using ExcelDataReader;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace Telerik.Windows.Documents.Spreadsheet.FormatProviders
{
    public interface IWorkbookFormatProvider
    {
        Workbook Import(Stream input);

        void Export(Workbook workbook, Stream output);
    }

    public interface IBinaryWorkbookFormatProvider : IWorkbookFormatProvider
    {
        Workbook Import(byte[] input);

        byte[] Export(Workbook workbook);
    }

    public enum ExportWhat
    {
        ActiveSheet,
        EntireWorkbook,
        Selection
    }

    public abstract class BinaryWorkbookFormatProviderBase : IBinaryWorkbookFormatProvider
    {
        public Workbook Import(byte[] input) => Import(new MemoryStream(input));

        public byte[] Export(Workbook workbook)
        {
            using (var output = new MemoryStream())
            {
                Export(workbook, output);
                return output.ToArray();
            }
        }

        public abstract Workbook Import(Stream input);

        public abstract void Export(Workbook workbook, Stream output);
    }

    /// <summary>Text formats: the active sheet's cells from A1 to the last used cell, one row a line.</summary>
    public abstract class TextBasedWorkbookFormatProviderBase : IWorkbookFormatProvider
    {
        protected abstract char Delimiter { get; }

        protected abstract char? Quote { get; }

        public Workbook Import(Stream input)
        {
            var workbook = new Workbook();
            Worksheet sheet = workbook.Worksheets.Add();
            using (var reader = new StreamReader(input, Encoding.UTF8, true, 4096, true))
            {
                int row = 0;
                foreach (List<string> fields in ReadRecords(reader.ReadToEnd()))
                {
                    for (int column = 0; column < fields.Count; column++)
                    {
                        if (fields[column].Length > 0) sheet.Cells[row, column].SetValue(fields[column]);
                    }
                    row++;
                }
            }
            return workbook;
        }

        public void Export(Workbook workbook, Stream output)
        {
            IXLWorksheet sheet = workbook.ActiveWorksheet.XLWorksheet;
            var writer = new StreamWriter(output, new UTF8Encoding(false), 4096, true);
            IXLCell last = sheet.LastCellUsed();
            if (last != null)
            {
                for (int row = 1; row <= last.Address.RowNumber; row++)
                {
                    var fields = new List<string>();
                    for (int column = 1; column <= last.Address.ColumnNumber; column++)
                    {
                        fields.Add(Escape(sheet.Cell(row, column).GetFormattedString(CultureInfo.CurrentCulture)));
                    }
                    writer.Write(string.Join(Delimiter.ToString(), fields));
                    writer.Write("\r\n");
                }
            }
            writer.Flush();
        }

        private string Escape(string field)
        {
            if (Quote == null || (field.IndexOf(Delimiter) < 0 && field.IndexOf(Quote.Value) < 0 && field.IndexOfAny(new[] { '\r', '\n' }) < 0)) return field;
            string quote = Quote.Value.ToString();
            return quote + field.Replace(quote, quote + quote) + quote;
        }

        private IEnumerable<List<string>> ReadRecords(string text)
        {
            var fields = new List<string>();
            var field = new StringBuilder();
            bool quoted = false;
            for (int i = 0; i < text.Length; i++)
            {
                char c = text[i];
                if (quoted)
                {
                    if (c == Quote && i + 1 < text.Length && text[i + 1] == Quote) { field.Append(c); i++; }
                    else if (c == Quote) quoted = false;
                    else field.Append(c);
                }
                else if (c == Quote && field.Length == 0) quoted = true;
                else if (c == Delimiter) { fields.Add(field.ToString()); field.Clear(); }
                else if (c == '\r' || c == '\n')
                {
                    if (c == '\r' && i + 1 < text.Length && text[i + 1] == '\n') i++;
                    fields.Add(field.ToString()); field.Clear();
                    yield return fields;
                    fields = new List<string>();
                }
                else field.Append(c);
            }
            if (field.Length > 0 || fields.Count > 0)
            {
                fields.Add(field.ToString());
                yield return fields;
            }
        }
    }
}

namespace Telerik.Windows.Documents.Spreadsheet.FormatProviders.OpenXml.Xlsx
{
    public class XlsxFormatProvider : BinaryWorkbookFormatProviderBase
    {
        /// <summary>ClosedXML reads the package again when it saves, so the workbook keeps its own copy of the input.</summary>
        public override Workbook Import(Stream input)
        {
            var copy = new MemoryStream();
            input.CopyTo(copy);
            copy.Position = 0;
            return new Workbook(new XLWorkbook(copy));
        }

        public override void Export(Workbook workbook, Stream output)
        {
            foreach (Worksheet sheet in workbook.Worksheets)
            {
                sheet.XLWorksheet.TabActive = sheet == workbook.ActiveWorksheet;
                sheet.XLWorksheet.TabSelected = sheet == workbook.ActiveWorksheet;
            }
            workbook.XLWorkbook.SaveAs(output);
        }
    }
}

namespace Telerik.Windows.Documents.Spreadsheet.FormatProviders.OpenXml.Xlsm
{
    public class XlsmFormatProvider : Xlsx.XlsxFormatProvider
    {
    }
}

namespace Telerik.Windows.Documents.Spreadsheet.FormatProviders.Xls
{
    public class XlsFormatProvider
    {
        /// <summary>Each sheet of the binary workbook, under its name, with its cell values (no formatting).</summary>
        public Workbook Import(Stream input)
        {
            var workbook = new XLWorkbook();
            using (IExcelDataReader reader = ExcelReaderFactory.CreateBinaryReader(input))
            {
                do
                {
                    IXLWorksheet sheet = workbook.Worksheets.Add(reader.Name);
                    for (int row = 1; reader.Read(); row++)
                    {
                        for (int column = 0; column < reader.FieldCount; column++)
                        {
                            sheet.Cell(row, column + 1).Value = XLCellValue.FromObject(reader.GetValue(column));
                        }
                    }
                }
                while (reader.NextResult());
            }
            return new Workbook(workbook);
        }
    }
}

namespace Telerik.Windows.Documents.Spreadsheet.FormatProviders.TextBased.Csv
{
    public class CsvSettings
    {
        /// <summary>The current culture's list separator unless set.</summary>
        public char Delimiter { get; set; } = CultureInfo.CurrentCulture.TextInfo.ListSeparator.FirstOrDefault();

        public char Quote { get; set; } = '"';
    }

    public class CsvFormatProvider : TextBasedWorkbookFormatProviderBase
    {
        public CsvSettings Settings { get; } = new CsvSettings();

        protected override char Delimiter => Settings.Delimiter;

        protected override char? Quote => Settings.Quote;
    }
}

namespace Telerik.Windows.Documents.Spreadsheet.FormatProviders.TextBased.Txt
{
    public class TxtFormatProvider : TextBasedWorkbookFormatProviderBase
    {
        protected override char Delimiter => '\t';

        protected override char? Quote => '"';
    }
}

namespace Telerik.Windows.Documents.Spreadsheet.FormatProviders.Pdf
{
    public class PdfFormatProvider : BinaryWorkbookFormatProviderBase
    {
        public override Workbook Import(Stream input) => throw new NotSupportedException("PDF is not carried by the spreadsheet stand-in.");

        /// <summary>
        /// Export throws here, unlike Telerik's PDF provider, which renders the workbook as a PDF
        /// document.
        /// </summary>
        public override void Export(Workbook workbook, Stream output) => throw new NotSupportedException("PDF is not carried by the spreadsheet stand-in.");
    }
}
