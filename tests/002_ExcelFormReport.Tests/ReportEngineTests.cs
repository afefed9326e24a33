/*
 * Builds Excel templates with ClosedXML in a temporary folder per test, and writes their layout
 * files through FileService. It fills them from host statistics XML with ExcelDocumentManager,
 * then reads the export back as text to check it. The layout file is always looked up from the
 * template's path. Fill's source can be the blank template or, when appending, an earlier export.
 * Rows turns the first five columns of each used row into strings, so expected values are compared
 * as formatted text. The constructor runs a one-time warm-up fill before the first test does its
 * own work.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using ClosedXML.Excel;
using ExcelFormReport.Models;
using ExcelFormReport.Services;
using Telerik.Windows.Documents.Spreadsheet.Model;
using Xunit;

namespace ExcelFormReport.Tests
{
    /// <summary>
    /// The report command's engine as DoExecute drives it: a template and its layout file (as the designer saves it),
    /// the host's statistics file, the fill and the export.
    /// </summary>
    public class ReportEngineTests : IDisposable
    {
        /// <summary>
        /// Each test instance gets a fresh folder named by a GUID without dashes, so runs never
        /// share files. Dispose deletes the folder and everything in it.
        /// </summary>
        private readonly string folder = Path.Combine(Path.GetTempPath(), "excelformreport-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// This is the statistics file Fill uses by default, read from beside the test assembly.
        /// Expected values such as BRACKET, LOC1 and the count 3 come from this file.
        /// </summary>
        private readonly string statistics = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "stat.xml");

        public ReportEngineTests()
        {
            Directory.CreateDirectory(folder);
            // The warm-up runs after the folder exists, because its template is written into that
            // folder.
            MonoFirstFill.Once(this);
        }

        /// <summary>
        /// Under Mono the first compile of the engine's cell writer fails: it names CharacteristicTypeManager (the type
        /// icons), whose static fields are WPF colours and Mono has no PresentationCore. Later calls take the
        /// branches that don't need it (only Type cells do).
        /// </summary>
        private static class MonoFirstFill
        {
            /// <summary>
            /// The flag is static, so the warm-up happens once for the whole run, in whichever test
            /// instance is built first.
            /// </summary>
            private static bool done;

            public static void Once(ReportEngineTests tests)
            {
                if (done) return;
                // The flag is set before the fill, so a failing warm-up is not retried by later
                // instances.
                done = true;
                string template = tests.Template("Warm.xlsx");
                // Only TypeLoadException is swallowed. Any other failure, including a failed
                // assertion inside Fill, still fails the test being constructed.
                try { tests.Fill(template, template, false); } catch (TypeLoadException) { }
            }
        }

        public void Dispose() => Directory.Delete(folder, true);

        /// <summary>Template: part name in B1, a characteristic row (ID, nominal, measured) from row 3, counts in E1; for a
        /// loop report also the row's PcdId and a second run's measured value; a footer holds "Signed" in A4.</summary>
        private string Template(string name = "Report.xlsx", Dictionary<string, List<int>> ignore = null, Dictionary<string, CellRange> footer = null, bool multiRun = false)
        {
            // Each call overwrites any file of the same name in the folder.
            string template = Path.Combine(folder, name);
            using (var workbook = new XLWorkbook())
            {
                var sheet = workbook.Worksheets.Add("Sheet1");
                // The sheet holds only the fixed labels Part in A1 and ID in A2. Every mapped cell
                // is written by the fill.
                sheet.Cell(1, 1).Value = "Part";
                sheet.Cell(2, 1).Value = "ID";
                if (footer != null) sheet.Cell(4, 1).Value = "Signed";
                workbook.SaveAs(template);
            }
            var mappings = new CellMappings();
            // CellIndex is zero-based (row, column): (0, 1) is B1, (0, 4) is E1, and row index 2
            // is Excel row 3.
            mappings.RegisterItem("Sheet1", new CellIndex(0, 1), new DragDropItem("PartNumber", "PartInfo", "Part number"));
            mappings.RegisterItem("Sheet1", new CellIndex(0, 4), new DragDropItem("CharacteristicCountAll", "Summary", "All"));
            mappings.RegisterItem("Sheet1", new CellIndex(2, 0), new DragDropItem("DimensionId", "Dimension", "ID"));
            mappings.RegisterItem("Sheet1", new CellIndex(2, 1), new DragDropItem("NominalValue", "Dimension", "Nominal"));
            mappings.RegisterItem("Sheet1", new CellIndex(2, 2), new DragDropItem("MeasuredValue", "Dimension", "Measured"));
            if (multiRun)
            {
                // For a loop report the data row extends to columns D and E. These hold the
                // characteristic's unique id and a second measured column.
                mappings.RegisterItem("Sheet1", new CellIndex(2, 3), new DragDropItem("UniquePcdId", "Dimension", "PCD ID"));
                mappings.RegisterItem("Sheet1", new CellIndex(2, 4), new DragDropItem("MeasuredValue", "Dimension", "Measured"));
            }
            // The data area is row 3 from column A to C, or to E for a loop report. Ignored rows
            // and footer default to empty dictionaries rather than null.
            FileService.CreateTemplateLayoutFile(template, mappings, new Dictionary<string, List<CellRange>>(),
                new Dictionary<string, CellRange> { { "Sheet1", new CellRange(2, 0, 2, multiRun ? 4 : 2) } },
                ignore ?? new Dictionary<string, List<int>>(), footer ?? new Dictionary<string, CellRange>());
            return template;
        }

        private ExcelDocumentManager Fill(string source, string template, bool append, ReportDimensionEnum dimensions = ReportDimensionEnum.All,
            string stats = null, Dictionary<string, Tuple<bool, Dictionary<string, string>>> selection = null)
        {
            // The layout comes from the template even when the source is an earlier report. That
            // is how an append keeps the template's mappings.
            var manager = new ExcelDocumentManager(source, FileService.GetLayoutFileName(template), Path.Combine(folder, "none.xml"), null, append)
            {
                ProgramDataPath = folder,
                ReportDimension = dimensions,
            };
            // The fill must report no error. Statistics default to stat.xml and the selection
            // defaults to empty.
            Assert.Equal(AppendMultipleRunErrorCode.None, manager.FillCellsWithPcdmisCommandData(stats ?? statistics,
                selection ?? new Dictionary<string, Tuple<bool, Dictionary<string, string>>>(), new Dictionary<string, string>(), false));
            return manager;
        }

        private static List<string[]> Rows(string xlsx)
        {
            using (var workbook = new XLWorkbook(xlsx))
            {
                var sheet = workbook.Worksheet("Sheet1");
                // Rows run from 1 to the last used row, over columns A to E, so index 0 of the
                // result is Excel row 1. GetFormattedString gives each cell as displayed, so
                // numbers compare as text such as 10.012.
                return Enumerable.Range(1, sheet.LastRowUsed().RowNumber())
                    .Select(row => Enumerable.Range(1, 5).Select(column => sheet.Cell(row, column).GetFormattedString()).ToArray()).ToList();
            }
        }

        [Fact]
        public void FillsTheTemplateWithPartInfoCharacteristicsAndCountsAndExportsAWorkbook()
        {
            string template = Template();
            string report = Path.Combine(folder, "out.xlsx");
            Fill(template, template, false).Export(report, OutputFileTypeEnum.EXCEL);

            List<string[]> rows = Rows(report);
            // Row 1 holds the part name in B1 and the count of all characteristics in E1. The
            // count is 3, matching the three data rows.
            Assert.Equal("BRACKET", rows[0][1]);
            Assert.Equal("3", rows[0][4]);
            // The data row repeats from row 3 once per characteristic. LOC1 appears twice, each
            // time with its own nominal and measured value.
            Assert.Equal(new[] { "LOC1", "10", "10.012" }, rows[2].Take(3));
            Assert.Equal(new[] { "LOC1", "8", "7.991" }, rows[3].Take(3));
            Assert.Equal(new[] { "LOC2", "5", "5.2" }, rows[4].Take(3));
        }

        [Fact]
        public void TheToleranceFilterKeepsOnlyCharacteristicsOutOfTolerance()
        {
            string template = Template();
            string report = Path.Combine(folder, "out.xlsx");
            Fill(template, template, false, ReportDimensionEnum.OutOfTolerance).Export(report, OutputFileTypeEnum.EXCEL);

            List<string[]> rows = Rows(report);
            // Only LOC2 (nominal 5, measured 5.2) is kept, so the sheet ends at row 3: two header
            // rows plus one data row.
            Assert.Equal(new[] { "LOC2", "5", "5.2" }, rows[2].Take(3));
            Assert.Equal(3, rows.Count);
        }

        [Fact]
        public void AppendingToAnEarlierReportAddsTheRunBelowIt()
        {
            string template = Template();
            string report = Path.Combine(folder, "out.xlsx");
            Fill(template, template, false).Export(report, OutputFileTypeEnum.EXCEL);
            // The second fill opens the exported report as its source, appends, and overwrites the
            // same file. Rows 3 to 5 hold the first run and rows 6 to 8 the second.
            Fill(report, template, true).Export(report, OutputFileTypeEnum.EXCEL);

            List<string[]> rows = Rows(report);
            Assert.Equal(new[] { "LOC1", "LOC1", "LOC2", "LOC1", "LOC1", "LOC2" }, rows.Skip(2).Select(row => row[0]));
        }

        [Fact]
        public void TheFooterGoesBelowTheWrittenRowsAndTheIgnoredRowsBetweenThem()
        {
            // Zero-based rows 4 and 5 are Excel rows 5 and 6. The footer is zero-based row 3, the
            // template's Signed row.
            string template = Template(ignore: new Dictionary<string, List<int>> { { "Sheet1", new List<int> { 4, 5 } } },
                footer: new Dictionary<string, CellRange> { { "Sheet1", new CellRange(3, 0, 3, 1) } });
            string report = Path.Combine(folder, "out.xlsx");
            Fill(template, template, false).Export(report, OutputFileTypeEnum.EXCEL);

            // Two characteristics fill rows 3 and 4, and the ignored rows 5 and 6 stay blank. The
            // third characteristic lands in row 7, and the footer's Signed moves down to row 9.
            Assert.Equal(new[] { "LOC1", "LOC1", "", "", "LOC2", "", "Signed" }, Rows(report).Skip(2).Select(row => row[0]));
        }

        /// <summary>Statistics of loop runs, D1 to D3 in each run.</summary>
        private string Runs(params int[] runs)
        {
            // Files are named by the number of runs, so Runs(1) and Runs(1, 2) write separate
            // files.
            string file = Path.Combine(folder, runs.Length + "runs.xml");
            // Each run gives D1 to D3, with the nominal equal to the dimension number and the
            // measured value written as dim.run. So D1 measures 1.1 in run 1 and 1.2 in run 2.
            File.WriteAllText(file, "<ExecutionTransaction DateTime=\"0\"><PartData PartName=\"P\" />" + string.Concat(
                from run in runs from dim in new[] { 1, 2, 3 }
                select $"<DimensionCmd DimensionID=\"D{dim}[{run}]\" Type=\"1002\" Axis=\"X\" Nominal=\"{dim}\" Measured=\"{dim}.{run}\" />") + "</ExecutionTransaction>");
            return file;
        }

        [Fact]
        public void AnAppendedLoopRunFillsTheRowsOfTheCharacteristicsReportedInTheFirstRun()
        {
            string template = Template(multiRun: true);
            string report = Path.Combine(folder, "out.xlsx");
            // The key is the unique id D2[1].X (id plus axis). With false here, D2 gets no row, so
            // only D1 and D3 appear.
            var selection = new Dictionary<string, Tuple<bool, Dictionary<string, string>>> { { "D2[1].X", Tuple.Create(false, new Dictionary<string, string>()) } };
            Fill(template, template, false, stats: Runs(1), selection: selection).Export(report, OutputFileTypeEnum.EXCEL);
            // The appended run adds no rows. Its measured values go into column E of the rows the
            // first run wrote.
            Fill(report, template, true, stats: Runs(1, 2), selection: selection).Export(report, OutputFileTypeEnum.EXCEL);

            List<string[]> rows = Rows(report);
            // The columns are id, nominal, first-run measured value, unique id, then the second
            // run's measured value 1.2.
            Assert.Equal(new[] { "D1[1]", "1", "1.1", "D1[1].X", "1.2" }, rows[2]);
            Assert.Equal(new[] { "D3[1]", "3", "3.1", "D3[1].X", "3.2" }, rows[3]);
        }

        [Fact]
        public void TextExportsWriteTheActiveSheetWithTheirDelimiters()
        {
            string template = Template();
            ExcelDocumentManager manager = Fill(template, template, false);
            // Set before the first export. The CSV lines below are expected with comma separators.
            manager.ForceCommaAsCsvDelimiter = true;
            manager.Export(Path.Combine(folder, "out.csv"), OutputFileTypeEnum.CSV);
            manager.Export(Path.Combine(folder, "out.txt"), OutputFileTypeEnum.TXT);

            string[] csv = File.ReadAllLines(Path.Combine(folder, "out.csv"));
            // Each line has the five columns A to E, with empty cells kept as empty fields. csv[4]
            // is Excel row 5.
            Assert.Equal("Part,BRACKET,,,3", csv[0]);
            Assert.Equal("LOC2,5,5.2,,", csv[4]);
            // The TXT export separates the same cells with tabs. Line index 2 is the first data
            // row.
            Assert.Equal("LOC1\t10\t10.012\t\t", File.ReadAllLines(Path.Combine(folder, "out.txt"))[2]);
        }

        [Fact]
        public void SortingByAnOrderThatLacksSomeCharacteristicsKeepsThemAfterTheListedOnes()
        {
            var grid = new ExcelFormReport.Views.MainView.Models.UserDefinedCharacteristicCollection();
            foreach (string id in new[] { "A", "B", "C" })
            {
                grid.Add(new ExcelFormReport.Views.MainView.Models.UserDefinedCharacteristic { PCDID = id });
            }

            // C and A take the given order. B is missing from the order and stays after them.
            grid.SortByPcdIds(new List<string> { "C", "A" });

            Assert.Equal(new[] { "C", "A", "B" }, grid.Select(item => item.PCDID));
        }

        [Fact]
        public void TheLayoutFileGivesBackTheDesignersAreasAndMappings()
        {
            string template = Template();
            TemplateDesigner designer = FileService.ReadTemplateLayoutFile(template);

            // The data area read back equals the one Template wrote for a non-loop report.
            Assert.Equal(new CellRange(2, 0, 2, 2), designer.DataCellRanges["Sheet1"]);
            CellMapping sheet = designer.ItemMappings.Find(mapping => mapping.WorkSheetName == "Sheet1");
            Assert.Equal("MeasuredValue", sheet[new CellIndex(2, 2)].Key);
            // There are five mappings: part number, count and the three characteristic columns.
            // The loop columns are absent because multiRun is false.
            Assert.Equal(5, sheet.Count);
        }

        [Fact]
        public void ABonusWrittenWithADotIsReadTheSameOnAMachineWithCommaDecimals()
        {
            CultureInfo culture = CultureInfo.CurrentCulture;
            // de-DE uses a comma for decimals, so a parse under this culture would treat the dot
            // as a group separator and return 25. Getting 0.25 shows the bonus is read
            // independently of the culture.
            CultureInfo.CurrentCulture = new CultureInfo("de-DE");
            try
            {
                Assert.Equal(0.25, new ExcelFormReport.Models.PcdmisDataStructure.DimensionCommandElement { BonusValue = "0.25" }.Bonus);
            }
            finally
            {
                // The culture is restored in finally, so a failing assertion does not leave later
                // tests running under de-DE.
                CultureInfo.CurrentCulture = culture;
            }
        }
    }
}
