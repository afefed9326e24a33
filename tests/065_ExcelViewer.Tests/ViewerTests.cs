/*
 * Drives MainViewModel directly through openFile and closeFile, the calls the host and the close
 * button reach, and checks the Telerik workbook it then shows. Each test works in its own
 * temporary folder, made in the constructor and deleted in Dispose; xUnit builds a new instance
 * per test, so the folder and view model are never shared. Workbooks come from ClosedXML or from
 * hand-written bytes, so every input exists only for one test.
 */
using System;
using System.IO;
using System.Linq;
using ClosedXML.Excel;
using ExcelViewer.Views.MainView;
using ExcelViewer.Views.MainView.Commands;
using Telerik.Windows.Documents.Spreadsheet.Model;
using Xunit;

namespace ExcelViewer.Tests
{
    /// <summary>
    /// The viewer's view model as the host's SetFullFileName (through FullFileName, which calls openFile) and the close
    /// button drive it. FullFileName's setter itself names WPF's MessageBox, which Mono can't load: followed.
    /// </summary>
    public class ViewerTests : IDisposable
    {
        /// <summary>
        /// The 32 hex digits of the "N" Guid keep each test's folder apart from every other run's
        /// folder.
        /// </summary>
        private readonly string folder = Path.Combine(Path.GetTempPath(), "excelviewer-" + Guid.NewGuid().ToString("N"));
        private readonly MainViewModel viewModel = new MainViewModel(new BrowseFileCommand(), new CloseExcelFileCommand());

        public ViewerTests()
        {
            Directory.CreateDirectory(folder);
        }

        /// <summary>
        /// The recursive delete also removes every file a test wrote into the folder.
        /// </summary>
        public void Dispose() => Directory.Delete(folder, true);

        [Fact]
        public void AWorkbookOpensWithEverySheetProtected()
        {
            // ClosedXML saves under .xlsx, and the file is then renamed, so the viewer is handed
            // the .xlsm extension.
            string file = Path.Combine(folder, "Report.xlsm");
            using (var workbook = new XLWorkbook())
            {
                workbook.Worksheets.Add("One").Cell(1, 1).Value = "LOC1";
                // The second sheet is left empty so the protection check covers more than the
                // sheet holding data.
                workbook.Worksheets.Add("Two");
                workbook.SaveAs(Path.Combine(folder, "Report.xlsx"));
            }
            File.Move(Path.Combine(folder, "Report.xlsx"), file);

            viewModel.openFile(file);

            // Assert.Equal compares the sequences in order, so the sheets must keep their workbook
            // order.
            Assert.Equal(new[] { "One", "Two" }, viewModel.Workbook.Worksheets.Select(sheet => sheet.Name));
            Assert.All(viewModel.Workbook.Worksheets, sheet => Assert.True(sheet.IsProtected));
            // Telerik cells are zero-based, so [0, 0] is the cell ClosedXML wrote as Cell(1, 1).
            Assert.Equal("LOC1", viewModel.Workbook.Worksheets["One"].Cells[0, 0].GetValue().Value.GetValueAsString(CellValueFormat.GeneralFormat));
        }

        [Fact]
        public void ALegacyBinaryFileOpensProtected()
        {
            // An Excel 2.x worksheet, the smallest .xls: BOF, LABEL "LOC1" in A1, NUMBER 25 in B1, EOF.
            string file = Path.Combine(folder, "run.xls");
            // Disposing the writer flushes and closes the file before openFile reads it.
            using (var writer = new BinaryWriter(File.Create(file)))
            {
                writer.Write(new byte[] { 9, 0, 4, 0, 2, 0, 0x10, 0 });
                writer.Write(new byte[] { 4, 0, 12, 0, 0, 0, 0, 0, 0, 0, 0, 4, (byte)'L', (byte)'O', (byte)'C', (byte)'1' });
                writer.Write(new byte[] { 3, 0, 15, 0, 0, 0, 1, 0, 0, 0, 0 });
                // BinaryWriter writes the double as its eight little-endian IEEE 754 bytes.
                writer.Write(25.0);
                writer.Write(new byte[] { 10, 0, 0, 0 });
            }

            viewModel.openFile(file);

            Worksheet sheet = viewModel.Workbook.Worksheets.Single();
            Assert.True(sheet.IsProtected);
            Assert.Equal("LOC1", sheet.Cells[0, 0].GetValue().Value.GetValueAsString(CellValueFormat.GeneralFormat));
            // [0, 1] is B1, and the general format renders 25.0 as "25".
            Assert.Equal("25", sheet.Cells[0, 1].GetValue().Value.GetValueAsString(CellValueFormat.GeneralFormat));
        }

        [Fact]
        public void ACsvFileOpensAsOneProtectedSheetAndOtherFilesChangeNothing()
        {
            string csv = Path.Combine(folder, "run.csv");
            // The quotes keep the comma inside one field, so "LOC,1" stays a single cell.
            File.WriteAllText(csv, "ID,Measured\r\n\"LOC,1\",10.012\r\n");
            viewModel.openFile(csv);
            Worksheet sheet = viewModel.Workbook.Worksheets.Single();
            Assert.True(sheet.IsProtected);
            // Row 1 is the first data row under the header row.
            Assert.Equal("LOC,1", sheet.Cells[1, 0].GetValue().Value.GetValueAsString(CellValueFormat.GeneralFormat));

            Workbook shown = viewModel.Workbook;
            // notes.txt is never created; Assert.Same then requires the very same Workbook
            // instance, not an equal one.
            viewModel.openFile(Path.Combine(folder, "notes.txt"));
            Assert.Same(shown, viewModel.Workbook);
        }

        [Fact]
        public void ClosingLeavesOneEmptyProtectedSheet()
        {
            // Called on a fresh view model, with no file opened before.
            viewModel.closeFile();

            Worksheet sheet = viewModel.Workbook.Worksheets.Single();
            Assert.True(sheet.IsProtected);
            Assert.Equal("", sheet.Cells[0, 0].GetValue().Value.GetValueAsString(CellValueFormat.GeneralFormat));
        }
    }
}
