/*
 * Loads an .xlsx or .xlsm template into a Telerik Workbook, fills its worksheets with measurement
 * data read from a statistics XML file, and writes the result as Excel, CSV or text. An
 * ExcelReportLayout maps data types to cell positions. FillCellsWithPcdmisCommandData drives the
 * filling. Without append mode, each layout sheet is filled from its data area's start cell. In
 * append mode, new rows or columns go after the data already in the sheet, or, for multi-run
 * layouts, into the next empty measurement cell of each existing row. The Workbook is shared
 * state, so construct first, fill next and call Export last.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Telerik.Windows.Documents.Media;
using Telerik.Windows.Documents.Spreadsheet.FormatProviders;
using Telerik.Windows.Documents.Spreadsheet.FormatProviders.OpenXml.Xlsm;
using Telerik.Windows.Documents.Spreadsheet.FormatProviders.OpenXml.Xlsx;
using Telerik.Windows.Documents.Spreadsheet.FormatProviders.Pdf;
using Telerik.Windows.Documents.Spreadsheet.FormatProviders.TextBased.Csv;
using Telerik.Windows.Documents.Spreadsheet.FormatProviders.TextBased.Txt;
using Telerik.Windows.Documents.Spreadsheet.Model;
using Telerik.Windows.Documents.Spreadsheet.Model.Shapes;
using ExcelFormReport.Models.PcdmisDataStructure;
using DimensionTypeEnum = BriveLix.PcdmisDataStructure.DimensionTypeEnum;

namespace ExcelFormReport.Models
{
    /// <summary>
    /// This class is the manager of Excel document, which implements importing, filling and exporting of Excel files.
    /// </summary>
    public class ExcelDocumentManager
    {
        /// <summary>
        /// The workbook that every fill and export method edits in place. The constructor sets it,
        /// and it is null when the file's extension is neither .xlsx nor .xlsm.
        /// </summary>
        public Workbook Workbook { get; set; }
        /// <summary>
        /// Parsed layout that maps data types to cells for each worksheet. Its WorkSheets list
        /// decides which sheets are filled and in what order.
        /// </summary>
        public ExcelReportLayout TemplateLayout { get; set; }
        /// <summary>
        /// Path given to the constructor. It is read only there, to set the macro flag and to pick
        /// the file to import.
        /// </summary>
        private string excelFileName;
        /// <summary>
        /// Chooses between the two filling strategies in FillCellsWithPcdmisCommandData.
        /// </summary>
        public bool AppendMode { get; set; }

        /// <summary>
        /// Base folder under which setCellValue looks for Images\&lt;type image name&gt;.png when a
        /// cell holds a characteristic type.
        /// </summary>
        public string ProgramDataPath { get; set; }

        /// <summary>
        /// Filter applied to each characteristic. OutOfTolerance keeps only those with a nonzero
        /// out-of-tolerance amount, InTolerance keeps only those with a zero amount, and any other
        /// value keeps every selected one.
        /// </summary>
        public ReportDimensionEnum ReportDimension { get; set; }

        /// <summary>
        /// Handed unchanged to every CharacteristicDataCollector this class creates.
        /// </summary>
        public List<string> SortedPcdIds { get; set; }

        /// <summary>
        /// Tolerance for treating an OutOfTolerance double as zero. For example, 0.0000004 is
        /// treated as zero, while 0.00001 is not.
        /// </summary>
        private const double Epsilon = 0.000001;

        /// <summary>
        /// True when the constructor's file ends in .xlsm, in any letter case. Export then uses the
        /// xlsm provider for Excel output, whatever extension the output name has.
        /// </summary>
        private bool isTemplateMacroEnabledWorkSheet = false;

        /// <summary>
        /// A CustomField layout entry gets a value only when its name is in this set. The
        /// constructor replaces it when the settings file exists; otherwise it keeps this
        /// default-constructed instance.
        /// </summary>
        public CustomFieldsSet CustomFieldSetting { get; set; } = new CustomFieldsSet();

        /// <summary>
        /// When true, a Requirement cell whose text equals the control frame string gets the Pcdmis
        /// font for feature-control-frame, size and geometric tolerance dimensions. The value is
        /// also passed to CharacteristicDataCollector.
        /// </summary>
        public bool UseControlFrameForRequirementOfFcfAndSizeType { get; set; } = true;

        /// <summary>
        /// Passed through to CharacteristicDataCollector; this class reads it for nothing else.
        /// </summary>
        public bool UseTruePositionToleranceForAxes { get; set; } = true;
        /// <summary>
        /// When true, every CSV export sets the delimiter to a comma instead of leaving the
        /// provider's default.
        /// </summary>
        public bool ForceCommaAsCsvDelimiter { get; set; }

        /// <summary>
        /// The order of steps matters. The workbook is imported first, then the layout, and the
        /// custom field settings are read last. If the file cannot be opened directly, for example
        /// because another process holds a lock on it, a temporary copy is imported instead.
        /// Exceptions from layout or settings deserialization are not caught here and reach the
        /// caller.
        /// </summary>
        public ExcelDocumentManager(string excelFile, string layoutFile, string customFieldSettingsFile, List<string> sortedPcdIds, bool appendMode)
        {
            this.excelFileName = excelFile;
            FileInfo targetFi = new FileInfo(this.excelFileName);
            // Only the input's extension decides macro handling; Export reads this flag later.
            this.isTemplateMacroEnabledWorkSheet = targetFi.Extension.ToLower() == ".xlsm";

            //
            // When the target excel file opened by another process, it will throw an UnauthorizedAccessException 
            //
            try
            {
                // 直接開啟原始檔案
                this.Workbook = ImportExcelFile(excelFile);
            }
            catch (Exception)
            {
                // Any exception from the direct import lands here, not only access errors, and the
                // copy is tried for all of them.
                targetFi = new FileInfo(excelFile);
                var extensionName = targetFi.Extension;
                // 如果無法開啟(通常是檔案被鎖住)，則複製檔案到暫存之後再開啟
                var newFile = CopyFileToTemporaryFile(excelFile, extensionName);
                // The temporary copy is imported into memory and then deleted, so construction
                // never writes to the original file.
                this.Workbook = ImportExcelFile(newFile);
                File.Delete(newFile);
            }
            
            // Every fill method looks up worksheets by the sheet names in this layout, so those
            // names have to exist in the imported workbook.
            this.TemplateLayout = ExcelReportLayout.XmlDeserialize(layoutFile);
            this.SortedPcdIds = sortedPcdIds;
            this.AppendMode = appendMode;

            // A missing settings file is not an error; CustomFieldSetting then keeps its
            // initializer value.
            if (File.Exists(customFieldSettingsFile))
            {
                this.CustomFieldSetting = CustomFieldsSet.XmlDeserialize(customFieldSettingsFile);
            }
        }
        /// <summary>
        /// Chooses the Telerik provider by the lower-cased extension and reads the whole file
        /// through a read-only stream, which is disposed when its case block ends. Any other
        /// extension, or a path without one, gives null instead of an exception. A missing file
        /// throws from the FileStream.
        /// </summary>
        public static Workbook ImportExcelFile(string excelFile)
        {
            // Create an instance of provider.
            var extensionName = Path.GetExtension(excelFile)?.ToLower();
            Workbook currentWorkbook;
            switch (extensionName)
            {
                case ".xlsx":
                {
                    using Stream input = new FileStream(excelFile, FileMode.Open, FileAccess.Read);
                    currentWorkbook = new XlsxFormatProvider().Import(input);
                }
                    break;
                case ".xlsm":
                {
                    using Stream input = new FileStream(excelFile, FileMode.Open, FileAccess.Read);
                    currentWorkbook = new XlsmFormatProvider().Import(input);
                }
                    break;
                default:
                    // Callers receive null here, which is how Workbook ends up null after
                    // construction with an unsupported extension.
                    return null;
            }

            return currentWorkbook;
        }

        /// <summary>
        /// Serializes the whole Workbook to an xlsx byte array in memory and then writes it in one
        /// call. FileMode.Create replaces an existing file. The target folder is created first when
        /// the path names one that does not exist.
        /// </summary>
        private void exportExcelFile(string excelFile)
        {
            // Create an instance of provider.
            IBinaryWorkbookFormatProvider worksheetProvider = new XlsxFormatProvider();
            
            var directoryName = Path.GetDirectoryName(excelFile);
            // The null test keeps CreateDirectory from being called when GetDirectoryName returns
            // null, as it does for a root path.
            if (!Directory.Exists(directoryName) && directoryName != null)
            {
                Directory.CreateDirectory(directoryName);
            }
            using (Stream output = new FileStream(excelFile, FileMode.Create))
            {
                var bytes = worksheetProvider.Export(this.Workbook);
                output.Write(bytes, 0, bytes.Length);
            }
        }

        /// <summary>
        /// Same steps as exportExcelFile, using the xlsm provider. Export chooses it when the
        /// template was an .xlsm file.
        /// </summary>
        private void exportExcelMacroEnabledFile(string excelFile)
        {
            // Create an instance of provider.
            IBinaryWorkbookFormatProvider worksheetProvider = new XlsmFormatProvider();
            
            var directoryName = Path.GetDirectoryName(excelFile);
            if (!Directory.Exists(directoryName) && directoryName != null)
            {
                Directory.CreateDirectory(directoryName);
            }
            using (Stream output = new FileStream(excelFile, FileMode.Create))
            {
                var bytes = worksheetProvider.Export(this.Workbook);
                output.Write(bytes, 0, bytes.Length);
            }
        }

        /// <summary>
        /// With one worksheet, writes a single file at csvFile. With several, writes one file per
        /// sheet named &lt;base&gt;_&lt;sheet name&gt;.csv in the same folder, and csvFile itself
        /// is not created. For example, report.csv with sheets Data and Summary gives
        /// report_Data.csv and report_Summary.csv.
        /// </summary>
        private void exportCsvFile(string csvFile)
        {
            var directoryName = Path.GetDirectoryName(csvFile);
            var csvFileBaseName = Path.GetFileNameWithoutExtension(csvFile);
            if (!Directory.Exists(directoryName) && directoryName != null)
            {
                Directory.CreateDirectory(directoryName);
            }
            
            // need export in multiple files
            if (Workbook.Worksheets.Count > 1)
            {
                // The original active sheet is saved, so the loop can switch the active sheet for
                // each export and then put it back. The workbook's active sheet is therefore
                // unchanged after the export.
                var saveActiveSheet = Workbook.ActiveWorksheet;
                // Create an instance of provider.
                foreach (var sheet in Workbook.Worksheets)
                {
                    // set the activeSheet to current sheet for exporting
                    Workbook.ActiveWorksheet = sheet;
                    var csvFileName = Path.Combine(directoryName, csvFileBaseName + "_" +
                                                                   sheet.Name + ".csv");
                    // A new provider per file, so the comma setting is applied again for every
                    // sheet.
                    CsvFormatProvider csvProvider = new ();
                    if (this.ForceCommaAsCsvDelimiter) csvProvider.Settings.Delimiter = ',';
                    using Stream output = new FileStream(csvFileName, FileMode.Create);
                    csvProvider.Export(this.Workbook, output);
                }
                // restore the active sheet
                Workbook.ActiveWorksheet = saveActiveSheet;
                return;
            }
            else
            {
                var csvProvider = new CsvFormatProvider();
                if (this.ForceCommaAsCsvDelimiter) csvProvider.Settings.Delimiter = ',';
                using Stream output = new FileStream(csvFile, FileMode.Create);
                csvProvider.Export(this.Workbook, output);
            }
        }

        /// <summary>
        /// Mirrors exportCsvFile, using the PDF provider and .pdf file names.
        /// </summary>
        private void exportPdfFile(string pdfFile)
        {
            var directoryName = Path.GetDirectoryName(pdfFile);
            var pdfFileBaseName = Path.GetFileNameWithoutExtension(pdfFile);
            if (!Directory.Exists(directoryName) && directoryName != null)
            {
                Directory.CreateDirectory(directoryName);
            }
            
            // need export in multiple files
            if (Workbook.Worksheets.Count > 1)
            {
                var saveActiveSheet = Workbook.ActiveWorksheet;
                // Create an instance of provider.
                foreach (var sheet in Workbook.Worksheets)
                {
                    // set the activeSheet to current sheet for exporting
                    Workbook.ActiveWorksheet = sheet;
                    var pdfFileName = Path.Combine(directoryName, pdfFileBaseName + "_" +
                                                                   sheet.Name + ".pdf");
                    PdfFormatProvider pdfProvider = new ();
                    using Stream output = File.OpenWrite(pdfFileName);
                    pdfProvider.Export(this.Workbook, output);
                }
                // restore the active sheet
                Workbook.ActiveWorksheet = saveActiveSheet;
                return;
            }
            else
            {
                var pdfProvider = new PdfFormatProvider();
                using Stream output = File.OpenWrite(pdfFile);
                pdfProvider.Export(this.Workbook, output);
            }
        }

        /// <summary>
        /// Same per-sheet split as exportCsvFile, using the text provider and .txt file names.
        /// There is no delimiter option here; Export uses it for OutputFileTypeEnum.TXT.
        /// </summary>
        private void exportTextFile(string textFile)
        {
            var directoryName = Path.GetDirectoryName(textFile);
            var textFileBaseName = Path.GetFileNameWithoutExtension(textFile);
            if (!Directory.Exists(directoryName) && directoryName != null)
            {
                Directory.CreateDirectory(directoryName);
            }
            
            // need export in multiple files
            if (Workbook.Worksheets.Count > 1)
            {
                var saveActiveSheet = Workbook.ActiveWorksheet;
                foreach (var sheet in Workbook.Worksheets)
                {
                    // set the activeSheet to current sheet for exporting
                    Workbook.ActiveWorksheet = sheet;
                    var textFileName = Path.Combine(directoryName, textFileBaseName + "_" +
                                                                   sheet.Name + ".txt");
                    // Create an instance of provider.
                    IWorkbookFormatProvider worksheetProvider = new TxtFormatProvider();
                    using Stream output = new FileStream(textFileName, FileMode.Create);
                    worksheetProvider.Export(this.Workbook, output);
                }
                // restore the active sheet
                Workbook.ActiveWorksheet = saveActiveSheet;
                return;
            }
            else
            {
                IWorkbookFormatProvider worksheetProvider = new TxtFormatProvider();
                using Stream output = new FileStream(textFile, FileMode.Create);
                worksheetProvider.Export(this.Workbook, output);
            }
        }

        /// <summary>
        /// Places a square image centred in a cell. Its side is two thirds of the smaller of the
        /// sheet's default row height and default column width. The offset inside the cell is half
        /// the leftover width and half the leftover height. For example, a default height of 20 and
        /// width of 64 give a side of about 13.33; in a 100 by 20 cell the image starts about 43.33
        /// across and 3.33 down.
        /// </summary>
        private void insertPngFileToCell(string sheetName, CellIndex cellIndex, string pngFileName)
        {
            var currentSheet = Workbook.Worksheets[sheetName];

            // Indexing Rows and Columns with the cell index selects that cell's own row and
            // column, so these are the actual cell sizes, while the image side comes from the
            // sheet defaults.
            var currentCellHeight = currentSheet.Rows[cellIndex].GetHeight().Value.Value;
            var currentCellWidth = currentSheet.Columns[cellIndex].GetWidth().Value.Value;

            var defaultRowHeight = currentSheet.DefaultRowHeight.Value;
            var defaultColumnWidth = currentSheet.DefaultColumnWidth.Value;

            var imageSize = Math.Min(defaultRowHeight, defaultColumnWidth) * 2 / 3;

            var startX = (currentCellWidth - imageSize) / 2;
            var startY = (currentCellHeight - imageSize) / 2;

            FloatingImage pic = new FloatingImage(currentSheet, cellIndex, startX, startY);
            // The PNG is opened for reading, and the stream is disposed once the ImageSource has
            // been built from it.
            using (Stream input = File.Open(pngFileName, FileMode.Open))
            {
                pic.ImageSource = new ImageSource(input, "png");
            }
            // Always make the width and height of image size based on current row height among rows.
            pic.Height = pic.Width = imageSize;
            // The image is added after its source, position and size are all set.
            currentSheet.Shapes.Add(pic);
        }

        /// <summary>
        /// Returns the cell's content rendered with the general format. The multi-run fill methods
        /// treat an empty result as a free cell and a non-empty one as a cell already in use.
        /// </summary>
        private string getCellValue(string sheetName, CellIndex cellIndex)
        {
            return this.Workbook.Worksheets[sheetName].Cells[cellIndex].GetValue().Value.GetValueAsString(CellValueFormat.GeneralFormat);
        }

        /// <summary>
        /// Writes one value. For a Type cell, a recognised type whose image file exists becomes a
        /// centred PNG and no text is written; an unknown type or a missing image writes the raw
        /// text instead. Other types use SetValue, which lets the spreadsheet interpret the string,
        /// or SetValueAsText when the exact string must be kept, as for degree-minute-second
        /// angles.
        /// </summary>
        private void setCellValue(string sheetName, CellIndex cellIndex, string value, DataTypeEnum type, bool setValueAsText = false)
        {
            var currentSheet = Workbook.Worksheets[sheetName];
            if (type == DataTypeEnum.Type)
            {
                if (!CharacteristicTypeManager.IsTypeValid(value))
                {
                    currentSheet.Cells[cellIndex].SetValue(value);
                    return;
                }

                // The image path is ProgramDataPath\Images\<name>.png, with the name taken from
                // CharacteristicTypeManager for the type text.
                var typeImageFile = Path.Combine(ProgramDataPath, "Images", CharacteristicTypeManager.GetTypeImageName(value) + ".png");
                if (!File.Exists(typeImageFile))
                {
                    currentSheet.Cells[cellIndex].SetValue(value);
                    return;
                }
                insertPngFileToCell(sheetName, cellIndex, typeImageFile);
            }
            else
            {
                if (setValueAsText)
                {
                    currentSheet.Cells[cellIndex].SetValueAsText(value);
                }
                else
                {
                    currentSheet.Cells[cellIndex].SetValue(value);
                }
            }
        }

        /// <summary>
        /// Sets the font family and size of one cell. It is used for Requirement cells that show
        /// control frame text.
        /// </summary>
        private void setCellFont(string sheetName, CellIndex cellIndex, string fontFamilyName, double fontSize)
        {
            Worksheet currentSheet = Workbook.Worksheets[sheetName];
            currentSheet.Cells[cellIndex].SetFontFamily(new ThemableFontFamily(fontFamilyName));
            currentSheet.Cells[cellIndex].SetFontSize(fontSize);
        }

        /// <summary>
        /// Builds the characteristic list from the statistics file, then replaces each
        /// characteristic's custom fields. When the mapping holds the PcdId, IsSelected and the
        /// custom fields come from that mapping entry. Otherwise the default custom field values
        /// are copied in, and IsSelected keeps whatever value the collector gave. The list returned
        /// is the same object that was changed in place.
        /// </summary>
        private static List<Characteristic> createCharacteristicDataCollection(
            string statisticXmlFile,
            bool useControlFrameForRequirementOfFcfAndSizeType,
            bool useTruePositionToleranceForAxes,
            IReadOnlyDictionary<string, Tuple<bool, Dictionary<string, string>>> charDataDictionary,
            Dictionary<string, string> defaultCustomFieldValues,
            IReadOnlyCollection<string> sortedPcdIds, bool customOrder)
        {
            var charDataCollector = new CharacteristicDataCollector(statisticXmlFile, sortedPcdIds, useControlFrameForRequirementOfFcfAndSizeType, useTruePositionToleranceForAxes, customOrder);
            var characteristics = charDataCollector.Characteristics;
            foreach (var characteristic in characteristics)
            {
                if (charDataDictionary.ContainsKey(characteristic.PcdId))
                {
                    // 存在mapping必然是IsSelected狀態
                    characteristic.IsSelected = charDataDictionary[characteristic.PcdId].Item1;
                    // Clearing first drops any fields the collector set that are not in the
                    // mapping entry. Because the source is a dictionary, Add cannot meet a
                    // duplicate key afterwards.
                    characteristic.CustomFields.Clear();
                    foreach (var key in charDataDictionary[characteristic.PcdId].Item2.Keys)
                    {
                        characteristic.CustomFields.Add(key,charDataDictionary[characteristic.PcdId].Item2[key]);
                    }
                }
                else
                {
                    // 不存在mapping則讀取default custom field value，但仍保持IsSelect為false的record
                    characteristic.CustomFields.Clear();
                    foreach (var key in defaultCustomFieldValues.Keys)
                    {
                        characteristic.CustomFields.Add(key, defaultCustomFieldValues[key]);
                    }
                }
            }

            return characteristics;
        }

        /// <summary>
        /// Finds where appended data should start by scanning from the data set's start cell:
        /// Columnwise walks down the rows, and Rowwise walks across the columns. It stops at the
        /// first row or column whose cells are empty under every DataList entry. Only the
        /// coordinate along the scan changes; the other comes from the data set. For example,
        /// Columnwise with StartRow 5 and values in rows 5 to 11 returns StartRow 12. Indexes in
        /// IgnoreList are tested like any others.
        /// </summary>
        private static LayoutDataSet calculateAppendDataArea(LayoutDataSet dataSet, Worksheet workSheet)
        {
            LayoutDataSet appendDataSet = new LayoutDataSet();

            appendDataSet.Orientation = dataSet.Orientation;
            appendDataSet.DataList = dataSet.DataList;

            var i = 0;

            var nowRow = Convert.ToInt32(dataSet.StartRow);

            var nowColumn = Convert.ToInt32(dataSet.StartColumn);

            for (; i < int.MaxValue; i++)
            {
                // ReSharper disable once ConvertSwitchStatementToSwitchExpression
                switch (dataSet.Orientation)
                {
                    case SheetOrientationEnum.Columnwise:
                    {
                        // Becomes true as soon as one cell in the row has a value, which marks the
                        // row as occupied. Still false after the inner loop means the row is free.
                        var allCellsInRowEmpty = false;
                        foreach (var data in dataSet.DataList)
                        {
                            // Each entry is read at its own column, so only columns the layout
                            // uses decide whether a row is free.
                            var value = workSheet.Cells[nowRow, data.Column].GetValue().Value
                                .GetValueAsString(CellValueFormat.GeneralFormat);
                            if (!string.IsNullOrEmpty(value))
                            {
                                allCellsInRowEmpty = true;
                                break;
                            }
                        }

                        if (!allCellsInRowEmpty)
                        {
                            appendDataSet.StartRow = nowRow.ToString();
                            appendDataSet.StartColumn = nowColumn.ToString();
                            return appendDataSet;
                        }

                        nowRow++;
                        break;
                    }
                    case SheetOrientationEnum.Rowwise:
                    {
                        // Same test along a column, reading each entry at its own row.
                        var allCellsInColumnEmpty = false;
                        foreach (var data in dataSet.DataList)
                        {
                            var value = workSheet.Cells[data.Row, nowColumn].GetValue().Value
                                .GetValueAsString(CellValueFormat.GeneralFormat);
                            if (!string.IsNullOrEmpty(value))
                            {
                                allCellsInColumnEmpty = true;
                                break;
                            }
                        }

                        if (!allCellsInColumnEmpty)
                        {
                            appendDataSet.StartRow = nowRow.ToString();
                            appendDataSet.StartColumn = nowColumn.ToString();
                            return appendDataSet;
                        }

                        nowColumn++;
                        break;
                    }
                }
            }

            return appendDataSet;
        }

        /// <summary>
        /// This method will fill the cells of summary-item (like Characteristic Count, 
        /// Characteristic Count In-Tolerance, Characteristic Count Out-Tolerance) in the worksheet.
        /// </summary>
        /// <param name="layoutWorkSheet"></param>
        /// <param name="summaryInfo"></param>
        private void fillCellsWithSummaryItem(LayoutWorkSheet layoutWorkSheet, SummaryInfo summaryInfo)
        {
            // The footer table's rectangle in layout coordinates. Header cells inside it are left
            // to fillFooterTable, which writes them at the footer's moved position.
            CellRange footerTableCellRange = null;

            if (layoutWorkSheet.FooterTable != null)
            {
                footerTableCellRange = new CellRange(
                    Convert.ToInt32(layoutWorkSheet.FooterTable.StartRow),
                    Convert.ToInt32(layoutWorkSheet.FooterTable.StartColumn),
                    Convert.ToInt32(layoutWorkSheet.FooterTable.EndRow),
                    Convert.ToInt32(layoutWorkSheet.FooterTable.EndColumn));
            }

            foreach (var headerInfo in layoutWorkSheet.Header)
            {
                // Enum.Parse throws for a Key that is not a DataTypeEnum name, so every header key
                // in the layout must be one.
                var type = (DataTypeEnum) Enum.Parse(typeof(DataTypeEnum), headerInfo.Key);
                var cellIndex = new CellIndex(headerInfo.Row, headerInfo.Column);

                if (footerTableCellRange != null && footerTableCellRange.Contains(cellIndex))
                {
                    // 如果Header欄位座落在Footer-table範圍內，不處理該欄位
                }
                else
                {
                    // Only the three count types are written, and every other header entry is
                    // skipped. Calling this after fillCellsWithPartInfo therefore replaces the
                    // empty text that method left in count cells.
                    switch (type)
                    {
                        case DataTypeEnum.CharacteristicCountAll:
                            setCellValue(layoutWorkSheet.Name, cellIndex,
                                summaryInfo.CharacteristicCountAll.ToString(), type);
                            break;
                        case DataTypeEnum.CharacteristicCountInTol:
                            setCellValue(layoutWorkSheet.Name, cellIndex,
                                summaryInfo.CharacteristicCountInTol.ToString(), type);
                            break;
                        case DataTypeEnum.CharacteristicCountOutTol:
                            setCellValue(layoutWorkSheet.Name, cellIndex,
                                summaryInfo.CharacteristicCountOutTol.ToString(), type);
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// This method will fill the cells with assigned column index of part information values (Part number, Serial number, Rev number, Stats Count, Units, Trace Fields) in the worksheet.
        /// </summary>
        /// <param name="layoutWorkSheet"></param>
        /// <param name="executionTransaction"></param>
        private void fillCellsWithPartInfo(LayoutWorkSheet layoutWorkSheet, ExecutionTransaction executionTransaction)
        {
            // Writes part information into every header entry outside the footer rectangle. Types
            // without a case here, including the count types, receive an empty string, so count
            // cells are blanked and must be refilled by fillCellsWithSummaryItem afterwards. Only
            // fillCellsNoAppendMode calls this; in append mode, header part info is not rewritten.
            var traceFieldCommandElements = 
                executionTransaction
                    .CommandDataList.OfType<TraceFieldCommandElement>()
                    .Select(cmd => cmd).ToList();

            CellRange footerTableCellRange = null;

            if (layoutWorkSheet.FooterTable != null)
            {
                footerTableCellRange = new CellRange(
                    Convert.ToInt32(layoutWorkSheet.FooterTable.StartRow),
                    Convert.ToInt32(layoutWorkSheet.FooterTable.StartColumn),
                    Convert.ToInt32(layoutWorkSheet.FooterTable.EndRow),
                    Convert.ToInt32(layoutWorkSheet.FooterTable.EndColumn));
            }

            foreach (var headerInfo in layoutWorkSheet.Header)
            {
                var type = (DataTypeEnum) Enum.Parse(typeof(DataTypeEnum), headerInfo.Key);
                var cellIndex = new CellIndex(headerInfo.Row, headerInfo.Column);

                if (footerTableCellRange != null && footerTableCellRange.Contains(cellIndex))
                {
                    // 如果Header欄位座落在Footer-table範圍內，不處理該欄位
                }
                else
                {
                    // typeValue == null 表示沒有找到對應的command data，則使用空白字串
                    string typeValue = "";

                    switch (type)
                    {
                        case DataTypeEnum.PartNumber:
                            typeValue = executionTransaction.PartData.PartName;
                            break;
                        case DataTypeEnum.SerialNumber:
                            typeValue = executionTransaction.PartData.SerialNumber;
                            break;
                        case DataTypeEnum.RevisionNumber:
                            typeValue = executionTransaction.PartData.RevisionNumber;
                            break;
                        case DataTypeEnum.StatCount:
                            typeValue = executionTransaction.PartData.StatsCount.ToString();
                            break;
                        case DataTypeEnum.Unit:
                            typeValue = executionTransaction.PartData.Units.ToString();
                            break;
                        case DataTypeEnum.TraceField:
                            // Gives null when no trace field with the header's Name exists in the
                            // transaction, and that null is what setCellValue receives.
                            typeValue = traceFieldCommandElements
                                .Find(traceCmd => traceCmd.Name == headerInfo.Name)?.Value;
                            break;
                    }
                    setCellValue(layoutWorkSheet.Name, cellIndex, typeValue, type);
                }
            }
        }

        /// <summary>
        /// Pastes the saved footer fragment at its new range. It then rewrites every header entry
        /// inside the footer's layout rectangle at the same relative spot in the new range. For
        /// example, a footer at row 20, column 1 moved to row 35, column 1 gives an offset of 15
        /// rows, so a header at (21, 2) is written at (36, 2). The fragment must be copied from the
        /// old footer area before that area is removed.
        /// </summary>
        private void fillFooterTable(
            LayoutWorkSheet layoutWorkSheet,
            ExecutionTransaction executionTransaction,
            CellRange footerTableCellRange,
            WorksheetFragment footerTableWorkFragment,
            SummaryInfo summaryInfo)
        {
            // Values written after the paste overwrite whatever the fragment placed in the header
            // cells.
            var pasteOptions = new PasteOptions(default(PasteType), false);
            Workbook.Worksheets[layoutWorkSheet.Name].Cells[footerTableCellRange].Paste(footerTableWorkFragment, pasteOptions);

            var traceFieldCommandElements =
                executionTransaction
                    .CommandDataList.OfType<TraceFieldCommandElement>()
                    .Select(cmd => cmd).ToList();

            var originFooterTableCellRange = new CellRange(
                Convert.ToInt32(layoutWorkSheet.FooterTable.StartRow),
                Convert.ToInt32(layoutWorkSheet.FooterTable.StartColumn),
                Convert.ToInt32(layoutWorkSheet.FooterTable.EndRow),
                Convert.ToInt32(layoutWorkSheet.FooterTable.EndColumn));

            // Offsets are taken between the top-left corners only, so the footer keeps its
            // internal arrangement.
            var offsetRow = footerTableCellRange.FromIndex.RowIndex - originFooterTableCellRange.FromIndex.RowIndex;
            var offsetColumn = footerTableCellRange.FromIndex.ColumnIndex - originFooterTableCellRange.FromIndex.ColumnIndex;

            foreach (var headerInfo in layoutWorkSheet.Header)
            {
                var type = (DataTypeEnum)Enum.Parse(typeof(DataTypeEnum), headerInfo.Key);
                var cellIndex = new CellIndex(headerInfo.Row, headerInfo.Column);

                if (originFooterTableCellRange.Contains(cellIndex))
                {
                    // calculate the new index of this header and only set value 
                    cellIndex = new CellIndex(headerInfo.Row + offsetRow, headerInfo.Column + offsetColumn);
                    // typeValue == null 表示沒有找到對應的command data，則使用空白字串
                    string typeValue = "";
                    // This method handles part info and counts together, because both header fill
                    // methods skipped the footer cells.
                    switch (type)
                    {
                        case DataTypeEnum.PartNumber:
                            typeValue = executionTransaction.PartData.PartName;
                            break;
                        case DataTypeEnum.SerialNumber:
                            typeValue = executionTransaction.PartData.SerialNumber;
                            break;
                        case DataTypeEnum.RevisionNumber:
                            typeValue = executionTransaction.PartData.RevisionNumber;
                            break;
                        case DataTypeEnum.StatCount:
                            typeValue = executionTransaction.PartData.StatsCount.ToString();
                            break;
                        case DataTypeEnum.Unit:
                            typeValue = executionTransaction.PartData.Units.ToString();
                            break;
                        case DataTypeEnum.TraceField:
                            typeValue = traceFieldCommandElements
                                .Find(traceCmd => traceCmd.Name == headerInfo.Name)?.Value;
                            break;
                        case DataTypeEnum.CharacteristicCountAll:
                            typeValue = summaryInfo.CharacteristicCountAll.ToString();
                            break;
                        case DataTypeEnum.CharacteristicCountInTol:
                            typeValue = summaryInfo.CharacteristicCountInTol.ToString();
                            break;
                        case DataTypeEnum.CharacteristicCountOutTol:
                            typeValue = summaryInfo.CharacteristicCountOutTol.ToString();
                            break;
                    }

                    setCellValue(layoutWorkSheet.Name, cellIndex, typeValue, type);
                }
            }
        }


        /// <summary>
        /// Writes one row (Columnwise) or one column (Rowwise) for each characteristic that passes
        /// the ReportDimension filter and is selected. Writing starts at the given cell, or at the
        /// data set's start cell when both start indexes are -1. startIndex seeds the Counter
        /// value, so append mode can continue numbering. On return, summaryInfo holds the counts of
        /// the characteristics written by this call only, replacing any earlier values.
        /// </summary>
        private void fillCellsWithChracteristics(List<Characteristic> characteristics, 
            ExecutionTransaction executionTransaction,
            LayoutWorkSheet layoutWorkSheet,
            ref SummaryInfo summaryInfo,
            int startRowIndex = -1, int startColumnIndex = -1,
            int startIndex = 0,
            bool appendMode = false)
        {
            var sheetName = layoutWorkSheet.Name;
            var dataSet = layoutWorkSheet.DataSet;

            var traceFieldCommandElements =
                executionTransaction
                    .CommandDataList.OfType<TraceFieldCommandElement>()
                    .Select(cmd => cmd).ToList();

            // The layout start is used only when both indexes are -1.
            if (startRowIndex == -1 && startColumnIndex == -1)
            {
                startRowIndex = Convert.ToInt32(dataSet.StartRow);
                startColumnIndex = Convert.ToInt32(dataSet.StartColumn);
            }

            // Counter cells show nowIndex after its increment, so numbering starts at startIndex +
            // 1.
            var nowIndex = startIndex;

            var characteristicCountInTol = 0;
            var characteristicCountOutTol = 0;
            
            foreach (var characteristic in characteristics)
            {
                // 根據ReportDimension的enum值來判斷characteristic的OutOfTolerance是否為0來做篩選
                if (ReportDimension == ReportDimensionEnum.OutOfTolerance)
                {
                    // Out-of-tolerance amounts within Epsilon of zero count as zero and are
                    // skipped here.
                    if (Math.Abs(characteristic.OutOfTolerance) < Epsilon)
                    {
                        // 只匯出Out Of Tolerance的點但OutOfTolerance為0，要跳過
                        continue;
                    }
                }
                else if (ReportDimension == ReportDimensionEnum.InTolerance )
                {
                    if (Math.Abs(characteristic.OutOfTolerance) > Epsilon)
                    {
                        // 只匯出In Tolerance的點但OutOfTolerance不為0，要跳過
                        continue;
                    }
                }
                 
                // Selection is checked after the tolerance filter. When either one skips a
                // characteristic, it gets no row, no counter step and no count.
                if (!characteristic.IsSelected)
                {
                    continue;
                }
                
                nowIndex++;
                // In or out of tolerance is decided here from the measured value against the
                // specification limits, not from the OutOfTolerance amount the filter used. A
                // value exactly on a limit counts as in tolerance.
                if (characteristic.MeasuredValue > characteristic.UpperSpecificationLimit ||
                    characteristic.MeasuredValue < characteristic.LowerSpecificationLimit)
                {
                    characteristicCountOutTol++;
                }
                else
                {
                    characteristicCountInTol++;
                }

                // These flags reset for each characteristic. Outside append mode, only the first
                // layout entry of each repeated measurement type gets the value, and later entries
                // of that type are written with an empty string.
                bool measureValueIsSet = false;
                bool deviationIsSet = false;
                bool outOfTolIsSet = false;
                bool maxIsSet = false;
                bool minIsSet = false;
                bool bonusIsSet = false;

                foreach (var data in dataSet.DataList)
                {
                    var type = (DataTypeEnum) Enum.Parse(typeof(DataTypeEnum), data.Key);
                    var cellIndex = new CellIndex(data.Row, data.Column);

                    // The layout entry's row or column is replaced along the fill direction.
                    // Columnwise keeps the entry's column and uses the current row; Rowwise keeps
                    // the entry's row and uses the current column.
                    switch (dataSet.Orientation)
                    {
                        case SheetOrientationEnum.Columnwise:
                        {
                            cellIndex = new CellIndex(startRowIndex, data.Column);
                            break;
                        }
                        case SheetOrientationEnum.Rowwise:
                        {
                            cellIndex = new CellIndex(data.Row, startColumnIndex);
                            break;
                        }
                    }

                    // Types without a case below keep this empty string and still overwrite their
                    // cell.
                    var value = "";
                    var setValueAsText = false;

                    // Angle values of characteristics set to degrees, minutes and seconds are
                    // written as DMS text. Max, Min and Bonus below always use the decimal format.
                    var useDmsFormatValue = characteristic.UseDegreeMinSecondInAngle &&
                                                      characteristic.isAngleValue();

                    switch (type)
                    {
                        case DataTypeEnum.PartNumber:
                            value = executionTransaction.PartData.PartName;
                            break;
                        case DataTypeEnum.SerialNumber:
                            value = executionTransaction.PartData.SerialNumber;
                            break;
                        case DataTypeEnum.RevisionNumber:
                            value = executionTransaction.PartData.RevisionNumber;
                            break;
                        case DataTypeEnum.StatCount:
                            value = executionTransaction.PartData.StatsCount.ToString();
                            break;
                        case DataTypeEnum.Unit:
                            value = executionTransaction.PartData.Units.ToString();
                            break;
                        case DataTypeEnum.TraceField:
                            value = traceFieldCommandElements
                                .Find(traceCmd => traceCmd.Name == data.Name)?.Value;
                            break;
                        case DataTypeEnum.Counter:
                            value = nowIndex.ToString();
                            break;
                        case DataTypeEnum.UniquePcdId:
                            value = characteristic.PcdId;
                            break;
                        case DataTypeEnum.DimensionId:
                            value = characteristic.DimensionId;
                            break;
                        case DataTypeEnum.DimensionUnit:
                            value = characteristic.DimensionUnit;
                            break;
                        case DataTypeEnum.Type:
                            value = characteristic.Type;
                            break;
                        case DataTypeEnum.FeatureId1:
                            value = characteristic.Feat1;
                            break;
                        case DataTypeEnum.FeatureId2:
                            value = characteristic.Feat2;
                            break;
                        case DataTypeEnum.FeatureId3:
                            value = characteristic.Feat3;
                            break;
                        case DataTypeEnum.Axis:
                            value = characteristic.Axis;
                            break;
                        case DataTypeEnum.NominalValue:
                            value = (!useDmsFormatValue)
                                ? characteristic.NominalValue.ToFormattedString(characteristic.DisplayPrecision)
                                : characteristic.NominalValue.ToDegMinSecond();
                            // DMS strings are stored as text so the spreadsheet does not try to
                            // interpret them.
                            setValueAsText = useDmsFormatValue;
                            break;
                        case DataTypeEnum.UpperTol:
                            value = (!useDmsFormatValue)
                                ? characteristic.UpperTolerance.ToFormattedString(characteristic.DisplayPrecision)
                                : characteristic.UpperTolerance.ToDegMinSecond();
                            setValueAsText = useDmsFormatValue;
                            break;
                        case DataTypeEnum.LowerTol:
                            value = (!useDmsFormatValue)
                                ? characteristic.LowerTolerance.ToFormattedString(characteristic.DisplayPrecision)
                                : characteristic.LowerTolerance.ToDegMinSecond();
                            setValueAsText = useDmsFormatValue;
                            break;
                        case DataTypeEnum.UpperSpecificationLimit:
                            value = (!useDmsFormatValue)
                                ? characteristic.UpperSpecificationLimit.ToFormattedString(characteristic.DisplayPrecision)
                                : characteristic.UpperSpecificationLimit.ToDegMinSecond();
                            setValueAsText = useDmsFormatValue;
                            break;
                        case DataTypeEnum.LowerSpecificationLimit:
                            value = (!useDmsFormatValue)
                                ? characteristic.LowerSpecificationLimit.ToFormattedString(characteristic.DisplayPrecision)
                                : characteristic.LowerSpecificationLimit.ToDegMinSecond();
                            setValueAsText = useDmsFormatValue;
                            break;
                        case DataTypeEnum.MeasuredValue:
                            var tempMeasuredValueResult = (!useDmsFormatValue)
                                ? characteristic.MeasuredValue.ToFormattedString(characteristic.DisplayPrecision)
                                : characteristic.MeasuredValue.ToDegMinSecond();
                            setValueAsText = useDmsFormatValue;
                            if (appendMode)
                            {
                                value = tempMeasuredValueResult;
                            }
                            else
                            {
                                if (!measureValueIsSet)
                                {
                                    value = tempMeasuredValueResult;
                                    measureValueIsSet = true;
                                }
                            }
                            break;
                        case DataTypeEnum.Deviation:
                            var tempDeviationResult = (!useDmsFormatValue)
                                ? characteristic.Deviation.ToFormattedString(characteristic.DisplayPrecision)
                                : characteristic.Deviation.ToDegMinSecond();
                            setValueAsText = useDmsFormatValue;
                            if (appendMode)
                            {
                                value = tempDeviationResult;
                            }
                            else
                            {
                                if (!deviationIsSet)
                                {
                                    value = tempDeviationResult;
                                    deviationIsSet = true;
                                }
                            }
                            break;
                        case DataTypeEnum.Max:
                            var tempMaxResult = characteristic.Max.ToFormattedString(characteristic.DisplayPrecision);
                            if (appendMode)
                            {
                                value = tempMaxResult;
                            }
                            else
                            {
                                if (!maxIsSet)
                                {
                                    value = tempMaxResult;
                                    maxIsSet = true;
                                }
                            }
                            break;
                        case DataTypeEnum.Min:
                            var tempMinResult = characteristic.Min.ToFormattedString(characteristic.DisplayPrecision);
                            if (appendMode)
                            {
                                value = tempMinResult;
                            }
                            else
                            {
                                if (!minIsSet)
                                {
                                    value = tempMinResult;
                                    minIsSet = true;
                                }
                            }
                            break;
                        case DataTypeEnum.OutOfTol:
                            var tempOutOfToleranceResult = (!useDmsFormatValue)
                                ? characteristic.OutOfTolerance.ToFormattedString(characteristic.DisplayPrecision)
                                : characteristic.OutOfTolerance.ToDegMinSecond();
                            setValueAsText = useDmsFormatValue;
                            if (appendMode)
                            {
                                value = tempOutOfToleranceResult;
                            }
                            else
                            {
                                if (!outOfTolIsSet)
                                {
                                    value = tempOutOfToleranceResult;
                                    outOfTolIsSet = true;
                                }
                            }
                            break;
                        case DataTypeEnum.Requirement:
                            // Always use text as the data value, the degMinSec-format value will change case.
                            value = (characteristic.Requirement);
                            setValueAsText = true;
                            
                            //
                            // If settings.UseControlFrameForRequirementOfFcfAndSizeType is true and the 
                            // Requirement value is the same as the ControlFrame string of the characteristic,
                            // the cell uses the Pcdmis font when the DimensionType of characteristic is 
                            // FEATURE_CONTROL_FRAME, ASME_SIZE_COMMAND, ISO_SIZE_COMMAND, 
                            // ASME_GEOTOL or ISO_GEOTOL.
                            //
                            if (UseControlFrameForRequirementOfFcfAndSizeType && 
                                characteristic.Requirement == characteristic.ControlFrameString &&
                                (
                                    characteristic.DimensionType == DimensionTypeEnum.FEATURE_CONTROL_FRAME ||
                                    characteristic.DimensionType == DimensionTypeEnum.ASME_SIZE_COMMAND ||
                                    characteristic.DimensionType == DimensionTypeEnum.ISO_SIZE_COMMAND ||
                                    characteristic.DimensionType == DimensionTypeEnum.ASME_GEOTOL ||
                                    characteristic.DimensionType == DimensionTypeEnum.ISO_GEOTOL))
                            {
                                // The Pcdmis font at size 13 is applied here, and the Requirement
                                // text itself is written by the setCellValue call after the
                                // switch.
                                setCellFont(sheetName, cellIndex, "Pcdmis", 13);
                            }
                            
                            break;
                        case DataTypeEnum.CustomField:
                            // Both conditions must hold: the characteristic carries the field and
                            // the field name is in CustomFieldSetting. Otherwise the cell is
                            // written empty.
                            if (characteristic.CustomFields.ContainsKey(data.Name) && this.CustomFieldSetting.Contains(data.Name))
                            {
                                value = characteristic.CustomFields[data.Name];
                            }
                            break;
                        case DataTypeEnum.Bonus:
                            // A missing bonus gives an empty cell rather than a zero.
                            var tempBonusResult = (characteristic.Bonus==null)?"":
                                characteristic.Bonus.GetValueOrDefault().ToFormattedString(characteristic.DisplayPrecision);
                            if (appendMode)
                            {
                                value = tempBonusResult;
                            }
                            else
                            {
                                if (!bonusIsSet)
                                {
                                    value = tempBonusResult;
                                    bonusIsSet = true;
                                }
                            }

                            break;
                    }

                    // Called for every layout entry, so an entry left with an empty value clears
                    // its cell in this row.
                    setCellValue(sheetName, cellIndex, value, type, setValueAsText);
                }

                // Advances to the next row or column, then keeps stepping past any index in
                // IgnoreList. For example, from row 6 with IgnoreList {7, 8}, the next
                // characteristic goes to row 9.
                switch (dataSet.Orientation)
                {
                    case SheetOrientationEnum.Columnwise:
                        startRowIndex++;

                        while (dataSet.IgnoreList.Contains(startRowIndex))
                        {
                            startRowIndex++;
                        }

                        break;
                    case SheetOrientationEnum.Rowwise:
                        startColumnIndex++;

                        while (dataSet.IgnoreList.Contains(startColumnIndex))
                        {
                            startColumnIndex++;
                        }

                        break;
                }
                
            }
            // After some fillings of cells are done, update the summaryInfo, and save it to caller.
            summaryInfo.CharacteristicCountAll = characteristicCountInTol + characteristicCountOutTol;
            summaryInfo.CharacteristicCountInTol = characteristicCountInTol;
            summaryInfo.CharacteristicCountOutTol = characteristicCountOutTol;
        }

        /// <summary>
        /// Fills one layout sheet from scratch. A null transaction returns quietly and leaves the
        /// sheet as imported. Otherwise the steps run in this order: cut out the footer, write
        /// characteristics from the data set start, write the multi-run cells, write part info,
        /// write the counts, and finally paste the footer after the data. Characteristics come
        /// first because the later steps need the counts they produce.
        /// </summary>
        private void fillCellsNoAppendMode(LayoutWorkSheet layoutWorkSheet, 
            string statisticXmlFile, 
            IReadOnlyDictionary<string, Tuple<bool, Dictionary<string, string>>> characteristicDataDictionary,
            Dictionary<string, string> defaultCustomFieldValues,
            bool customOrder)
        {
            var executionTransaction = ExecutionTransaction.XmlDeserializeQdasData(statisticXmlFile);
            if (executionTransaction == null)
            {
                return;
            }
            
            var worksheet = this.Workbook.Worksheets[layoutWorkSheet.Name];
            var dataSet = layoutWorkSheet.DataSet;
            var multiRunDataSetList = layoutWorkSheet.MultiRunDataSetList;
            
            // Save a copy for footer-table fragment which need to keep new info since
            // it has been consumed by this.Workbook.Worksheets[layoutWorkSheet.Name].Cells.Remove() method。
            WorksheetFragment footerTableFragment = null;
            if (layoutWorkSheet.FooterTable != null)
            {
                var footerTableInfo = layoutWorkSheet.FooterTable;
                var originFooterTableCellRange = new CellRange(
                        Convert.ToInt32(footerTableInfo.StartRow),
                        Convert.ToInt32(footerTableInfo.StartColumn),
                        Convert.ToInt32(footerTableInfo.EndRow),
                        Convert.ToInt32(footerTableInfo.EndColumn));
                // The footer is copied and then deleted with the cells below shifted up. Data rows
                // can then be written through its old position without overwriting it, and
                // fillFooterTable later pastes the copy back.
                footerTableFragment = worksheet.Cells[originFooterTableCellRange].Copy();
                worksheet.Cells.Remove(originFooterTableCellRange, RemoveShiftType.Up);
            }
            // To initialize the SummaryInfo
            var summaryInfo = new SummaryInfo();

            // Without a data set, no characteristics are written and summaryInfo keeps zero
            // counts.
            if (dataSet != null)
            {
                var characteristics = createCharacteristicDataCollection(
                    statisticXmlFile,
                    UseControlFrameForRequirementOfFcfAndSizeType,
                    UseTruePositionToleranceForAxes,
                    characteristicDataDictionary,
                    defaultCustomFieldValues,
                    this.SortedPcdIds, customOrder);
                fillCellsWithChracteristics(characteristics, 
                    executionTransaction, layoutWorkSheet, 
                    ref summaryInfo);
            }

            // Multi-run areas get trace fields and counts at their fixed layout cells. Within one
            // area, only the first entry of each of these types is written, and later entries of
            // the same type are left alone. Entries of any other type receive an empty value.
            if (multiRunDataSetList != null && multiRunDataSetList.Count > 0)
            {
                var traceFieldCommandElements = 
                    executionTransaction
                        .CommandDataList.OfType<TraceFieldCommandElement>()
                        .Select(cmd => cmd).ToList();
                
                foreach (var multiRunDataSet in multiRunDataSetList)
                {
                    var setCountItem = new List<string>();
                    foreach (var data in multiRunDataSet.DataList)
                    {
                        var type = (DataTypeEnum) Enum.Parse(typeof(DataTypeEnum), data.Key);
                        var cellIndex = new CellIndex(data.Row, data.Column);
                        var value = "";
                        var dataType = "";
                        switch (type)
                        {
                            case DataTypeEnum.TraceField:
                                value= traceFieldCommandElements
                                    .Find(traceCmd => traceCmd.Name == data.Name)?.Value;
                                // Trace fields are told apart by name, so different trace fields
                                // in one area are each written once.
                                dataType = DataTypeEnum.TraceField.ToString() + "_" + data.Name;
                                break;
                            case DataTypeEnum.CharacteristicCountInTol:
                                value = summaryInfo.CharacteristicCountInTol.ToString();
                                dataType = DataTypeEnum.CharacteristicCountInTol.ToString();
                                break;
                            case DataTypeEnum.CharacteristicCountOutTol:
                                value = summaryInfo.CharacteristicCountOutTol.ToString();
                                dataType = DataTypeEnum.CharacteristicCountOutTol.ToString();
                                break;
                            case DataTypeEnum.CharacteristicCountAll:
                                value = summaryInfo.CharacteristicCountAll.ToString();
                                dataType = DataTypeEnum.CharacteristicCountAll.ToString();
                                break;
                        }

                        // For other types, dataType stays empty and is never added, so those
                        // entries are written every time.
                        if (!setCountItem.Contains(dataType))
                        {
                            setCellValue(layoutWorkSheet.Name, cellIndex, value, type);
                            if (!string.IsNullOrEmpty(dataType))
                            {
                                setCountItem.Add(dataType);
                            }
                        }
                    }
                }
            }
            
            // Part info must come before the summary fill, because it writes empty strings into
            // count cells that fillCellsWithSummaryItem then fills.
            fillCellsWithPartInfo(layoutWorkSheet, executionTransaction);

            fillCellsWithSummaryItem(layoutWorkSheet, summaryInfo);

            // Without a data set, the footer is pasted back at its layout rectangle.
            if (layoutWorkSheet.FooterTable != null)
            {
                var footerTableInfo = layoutWorkSheet.FooterTable;
                var footerStartRow = Convert.ToInt32(footerTableInfo.StartRow);
                var footerStartColumn = Convert.ToInt32(footerTableInfo.StartColumn);
                var footerEndRow = Convert.ToInt32(footerTableInfo.EndRow);
                var footerEndColumn = Convert.ToInt32(footerTableInfo.EndColumn);
                var footerTableRowCount = footerEndRow - footerStartRow + 1;
                var footerTableColumnCount = footerEndColumn - footerStartColumn + 1;
                
                // fill the footer-table
                if (dataSet != null)
                {
                    switch (dataSet.Orientation)
                    {
                        // The footer starts one row past the index that nextDataIndex reaches from
                        // StartRow. For example, StartRow 5 and 10 written characteristics with no
                        // ignored rows reach 15, so the footer starts at row 16 and row 15 stays
                        // empty. The end row is the start plus the footer's row count.
                        case SheetOrientationEnum.Columnwise:
                            // Open-layout, Footer-table in bottom right corner
                            footerStartRow = nextDataIndex(dataSet, Convert.ToInt32(dataSet.StartRow), summaryInfo.CharacteristicCountAll) + 1;
                            footerStartColumn = Convert.ToInt32(footerTableInfo.StartColumn);
                            footerEndRow =  footerStartRow + footerTableRowCount;
                            footerEndColumn = Convert.ToInt32(footerTableInfo.EndColumn);
                            break;
                        // Same placement along columns; the footer keeps its layout rows.
                        case SheetOrientationEnum.Rowwise:
                            // Closed-layout
                            footerStartRow = Convert.ToInt32(footerTableInfo.StartRow);
                            footerStartColumn = nextDataIndex(dataSet, Convert.ToInt32(dataSet.StartColumn), summaryInfo.CharacteristicCountAll) + 1;
                            footerEndRow =  Convert.ToInt32(footerTableInfo.EndRow);
                            footerEndColumn = footerStartColumn + footerTableColumnCount;
                            break;
                    }
                }

                fillFooterTable(
                    layoutWorkSheet,
                    executionTransaction, 
                    new CellRange(
                        footerStartRow, 
                        footerStartColumn, 
                        footerEndRow, 
                        footerEndColumn),
                    footerTableFragment,
                    summaryInfo);
            }
        }
        /// <summary>
        /// Appends one run to a sheet that may already hold data. It finds the first free row or
        /// column and takes the footer from just past it. It then writes this run's characteristics
        /// there, with the counter continuing from the existing rows, writes the counts to header
        /// cells, and pastes the footer after the new data. summaryInfo is replaced with this run's
        /// counts. Nothing happens when the transaction or the data set is null.
        /// </summary>
        private void fillCellsInAppendMode(LayoutWorkSheet layoutWorkSheet, 
            string statisticXmlFile, 
            IReadOnlyDictionary<string, Tuple<bool, Dictionary<string, string>>> characteristicDataDictionary,
            Dictionary<string, string> defaultCustomFieldValues,
            ref SummaryInfo summaryInfo,
            bool customOrder)
        {
            var executionTransaction = ExecutionTransaction.XmlDeserializeQdasData(statisticXmlFile);
            if (executionTransaction == null)
            {
                return;
            }
            
            var worksheet = this.Workbook.Worksheets[layoutWorkSheet.Name];
            
            var dataSet = layoutWorkSheet.DataSet;

            if (dataSet != null)
            {
                var characteristics = createCharacteristicDataCollection(
                    statisticXmlFile,
                    UseControlFrameForRequirementOfFcfAndSizeType,
                    UseTruePositionToleranceForAxes,
                    characteristicDataDictionary,
                    defaultCustomFieldValues,
                    this.SortedPcdIds, customOrder);
                // The first free row or column after existing data becomes the start of this run's
                // rows.
                var appendDataSet = calculateAppendDataArea(dataSet, worksheet);

                var nextRows = Convert.ToInt32(appendDataSet.StartRow);
                var nextColumns = Convert.ToInt32(appendDataSet.StartColumn);
                // In append mode, the nowIndex should be the valid count of rows or columns ranging from start position
                // to end position.
                var nowIndex = 0;
                switch (dataSet.Orientation)
                {
                    case SheetOrientationEnum.Columnwise:
                        // The counter continues from the number of rows between the data start and
                        // the first free row. For example, StartRow 5 and first free row 12 give
                        // 7, so the first appended row shows 8.
                        nowIndex = nextRows - Convert.ToInt32(dataSet.StartRow);
                        break;
                    case SheetOrientationEnum.Rowwise:
                        nowIndex = nextColumns - Convert.ToInt32(dataSet.StartColumn);
                        break;
                }

                WorksheetFragment footerTableFragment = null;
                
                // Save a copy for footer-table fragment since new data will be filled in the original
                // footer-table area first in this.Workbook.Worksheets[layoutWorkSheet.Name].Cells, and the
                // original footer-table contents will be overwritten by new data.
                if (layoutWorkSheet.FooterTable != null)
                {
                    var footerTableInfo = layoutWorkSheet.FooterTable;
                    CellRange originFooterTableCellRange;
                    // ReSharper disable once ConvertSwitchStatementToSwitchExpression
                    switch (dataSet.Orientation)
                    {
                        // Both fill paths place the footer one row past the gap row that follows
                        // the data, and that gap row is what calculateAppendDataArea returns. The
                        // footer is therefore taken from nextRows + 1, and the copied range ends
                        // at nextRows plus the footer's row count.
                        case SheetOrientationEnum.Columnwise:
                        {
                            var footerStartRow = nextRows + 1;
                            var footerStartColumn = Convert.ToInt32(footerTableInfo.StartColumn);
                            var footerRowCount = (Convert.ToInt32(footerTableInfo.EndRow) -
                                                  Convert.ToInt32(footerTableInfo.StartRow) + 1);
                            var footerEndRow = nextRows + footerRowCount;
                            var footerEndColumn = Convert.ToInt32(footerTableInfo.EndColumn);

                            originFooterTableCellRange = new CellRange(
                                footerStartRow,
                                footerStartColumn,
                                footerEndRow,
                                footerEndColumn);
                            break;
                        }
                        // Same rule along columns, keeping the footer's layout rows.
                        case SheetOrientationEnum.Rowwise:
                        {
                            var footerStartRow = Convert.ToInt32(footerTableInfo.StartRow);
                            var footerStartColumn = nextColumns + 1;
                            var footerEndRow = Convert.ToInt32(footerTableInfo.EndRow);
                            var footerColumnCount = (Convert.ToInt32(footerTableInfo.EndColumn) -
                                                     Convert.ToInt32(footerTableInfo.StartColumn) + 1);
                            var footerEndColumn = nextColumns + footerColumnCount;

                            originFooterTableCellRange = new CellRange(
                                footerStartRow,
                                footerStartColumn,
                                footerEndRow,
                                footerEndColumn);
                            break;
                        }
                        // Orientations other than the two named are treated as Columnwise.
                        default:
                        {
                            var footerStartRow = nextRows + 1;
                            var footerStartColumn = Convert.ToInt32(footerTableInfo.StartColumn);
                            var footerRowCount = (Convert.ToInt32(footerTableInfo.EndRow) -
                                                  Convert.ToInt32(footerTableInfo.StartRow) + 1);
                            var footerEndRow = nextRows + footerRowCount;
                            var footerEndColumn = Convert.ToInt32(footerTableInfo.EndColumn);

                            originFooterTableCellRange = new CellRange(
                                footerStartRow,
                                footerStartColumn,
                                footerEndRow,
                                footerEndColumn);
                            break;
                        }
                    }

                    footerTableFragment = worksheet.Cells[originFooterTableCellRange].Copy();
                    // Removal shifts the lower cells up, so new rows written from nextRows do not
                    // land on the old footer.
                    worksheet.Cells.Remove(originFooterTableCellRange, RemoveShiftType.Up);
                }


                // Fresh counts, so the summary cells show this run's characteristics rather than a
                // total over all appended runs.
                summaryInfo = new SummaryInfo();
                fillCellsWithChracteristics(characteristics,
                    executionTransaction, layoutWorkSheet, 
                    ref summaryInfo,
                    nextRows, nextColumns, nowIndex,
                    true);
                
                // update the valid count of rows or columns
                nowIndex += summaryInfo.CharacteristicCountAll;
                
                // Count cells inside the footer rectangle are skipped here and written by
                // fillFooterTable.
                fillCellsWithSummaryItem(layoutWorkSheet, summaryInfo);
                
                
                if (layoutWorkSheet.FooterTable != null)
                {
                    var footerTableInfo = layoutWorkSheet.FooterTable;
                    var footerStartRow = Convert.ToInt32(footerTableInfo.StartRow);
                    var footerStartColumn = Convert.ToInt32(footerTableInfo.StartColumn);
                    var footerEndRow = Convert.ToInt32(footerTableInfo.EndRow);
                    var footerEndColumn = Convert.ToInt32(footerTableInfo.EndColumn);
                    var footerTableRowCount = footerEndRow - footerStartRow + 1;
                    var footerTableColumnCount = footerEndColumn - footerStartColumn + 1;

                    // ReSharper disable once ConvertSwitchStatementToSwitchExpression
                    switch (dataSet.Orientation)
                    {
                        case SheetOrientationEnum.Columnwise:
                            // The footer goes one row below the data, past ignored rows. For example,
                            // first empty row 12 and 10 new rows give a footer start of 23.
                            footerStartRow = nextDataIndex(dataSet, nextRows, summaryInfo.CharacteristicCountAll) + 1;
                            footerEndRow = footerStartRow + footerTableRowCount;
                            break;
                        case SheetOrientationEnum.Rowwise:
                            footerStartColumn = nextDataIndex(dataSet, nextColumns, summaryInfo.CharacteristicCountAll) + 1;
                            footerEndColumn =  footerStartColumn + footerTableColumnCount;
                            break;
                        // This fallback adds the running row count to the data start instead of
                        // calling nextDataIndex, so it does not skip ignored rows.
                        default:
                            footerStartRow = Convert.ToInt32(dataSet.StartRow) + nowIndex + 1;
                            footerEndRow = footerStartRow + footerTableRowCount;
                            break;
                    }

                    // fill the footer-table
                    fillFooterTable(
                        layoutWorkSheet,
                        executionTransaction, 
                        new CellRange(
                            footerStartRow, 
                            footerStartColumn, 
                            footerEndRow, 
                            footerEndColumn),
                        footerTableFragment,
                        summaryInfo);
                }
            }
        }

        /// <summary>
        /// Fills each multi-run area's trace-field and count cells, writing only into cells that
        /// are still empty. Filled cells are skipped, so the first empty entry of each type gets
        /// the value and successive runs fill successive cells. For example, with count cells at
        /// B3, B4 and B5, the first run writes B3 and the second writes B4. The method always
        /// returns None.
        /// </summary>
        private AppendMultipleRunErrorCode fillCellsInMultiRunArea(LayoutWorkSheet layoutWorkSheet,
            string statisticXmlFile, SummaryInfo summaryInfo)
        {
            var multiRunDataSetList = layoutWorkSheet.MultiRunDataSetList;
            if (multiRunDataSetList != null && multiRunDataSetList.Count > 0)
            {
                var executionTransaction = ExecutionTransaction.XmlDeserializeQdasData(statisticXmlFile);
                if (executionTransaction == null)
                {
                    return AppendMultipleRunErrorCode.None;
                }
                var traceFieldCommandElements = 
                    executionTransaction
                        .CommandDataList.OfType<TraceFieldCommandElement>()
                        .Select(cmd => cmd).ToList();
                
                foreach (var multiRunDataSet in multiRunDataSetList)
                {
                    // Within one area, each data type is written at most once per call; trace
                    // fields are keyed by type and name.
                    var setCountItem = new List<string>();
                    foreach (var data in multiRunDataSet.DataList)
                    {
                        // check if the cell is vacant.
                        var type = (DataTypeEnum) Enum.Parse(typeof(DataTypeEnum), data.Key);
                        var cellIndex = new CellIndex(data.Row, data.Column);
                        // Occupied cells belong to earlier runs and are kept.
                        if (!string.IsNullOrEmpty(this.getCellValue(layoutWorkSheet.Name, cellIndex)))
                        {
                            continue;
                        }
                        
                        
                        var value = "";
                        var dataType = "";
                        
                        switch (type)
                        {
                            case DataTypeEnum.TraceField:
                                value= traceFieldCommandElements
                                    .Find(traceCmd => traceCmd.Name == data.Name)?.Value;
                                dataType = DataTypeEnum.TraceField.ToString() + "_" + data.Name;
                                break;
                            case DataTypeEnum.CharacteristicCountInTol:
                                value = summaryInfo.CharacteristicCountInTol.ToString();
                                dataType = DataTypeEnum.CharacteristicCountInTol.ToString();
                                break;
                            case DataTypeEnum.CharacteristicCountOutTol:
                                value = summaryInfo.CharacteristicCountOutTol.ToString();
                                dataType = DataTypeEnum.CharacteristicCountOutTol.ToString();
                                break;
                            case DataTypeEnum.CharacteristicCountAll:
                                value = summaryInfo.CharacteristicCountAll.ToString();
                                dataType = DataTypeEnum.CharacteristicCountAll.ToString();
                                break;
                        }

                        // Entries of other types have an empty dataType, which is never added, so
                        // they pass this test.
                        if (!setCountItem.Contains(dataType))
                        {
                            setCellValue(layoutWorkSheet.Name, cellIndex, value, type);
                            if (!string.IsNullOrEmpty(dataType))
                            {
                                setCountItem.Add(dataType);
                            }
                        }
                    }
                }
            }

            return AppendMultipleRunErrorCode.None;
        }

        /// <summary>
        /// Adds one run's values to a table whose rows already carry PcdIds. It walks the data rows
        /// or columns, reads each PcdId from the UniquePcdId entry and finds the matching
        /// characteristic. It then writes MeasuredValue, Deviation, OutOfTol, Min, Max and Bonus
        /// into the first empty cell of each type in that row. An empty PcdId cell ends the walk
        /// with NoPcdId, which the caller does not treat as a failure.
        /// </summary>
        private AppendMultipleRunErrorCode fillCellsInAppendModeWithMultipleRun(LayoutWorkSheet layoutWorkSheet, 
            string statisticXmlFile, 
            IReadOnlyDictionary<string, Tuple<bool, Dictionary<string, string>>> characteristicDataDictionary,
            ref SummaryInfo summaryInfo, bool customOrder)
        {
            var worksheetName = layoutWorkSheet.Name;

            //
            // No amount of multi-run cells.
            //
            if (layoutWorkSheet.DataSet == null)
            {
                // NoDataSet is not NoRoomAvailable, so the caller still goes on to the multi-run
                // area.
                return AppendMultipleRunErrorCode.NoDataSet;
            }
            
            var dataSet = layoutWorkSheet.DataSet;

            // Get all characteristics in specified order or in reverse order
            var charDataCollector = new CharacteristicDataCollector(statisticXmlFile, SortedPcdIds, UseControlFrameForRequirementOfFcfAndSizeType, UseTruePositionToleranceForAxes, customOrder);
            var characteristics = charDataCollector.Characteristics;
            // Only IsSelected is taken from the mapping here; this method writes no custom fields.
            foreach (var characteristic in characteristics)
            {
                if (characteristicDataDictionary.ContainsKey(characteristic.PcdId))
                {
                    characteristic.IsSelected = characteristicDataDictionary[characteristic.PcdId].Item1;
                }
            }
            
            //
            // Get the row and column index of the top left cell in first multi-run
            // cells area in the worksheet.
            //
            var nextRows = Convert.ToInt32(dataSet.StartRow);
            var nextColumns = Convert.ToInt32(dataSet.StartColumn);

            //
            // Important variables in this function.
            // 
            var nowCharacteristicSetIndex = 0;
            // Number of ignored indexes skipped so far. It is added to the position so that the
            // row read for a PcdId and the row written are the same.
            var ignoredIndexCount = 0;
            var characteristicCountInTol = 0;
            var characteristicCountOutTol = 0;
            // Number of matched rows. Together with the two tolerance counts, it becomes
            // summaryInfo after each match.
            var totalMeasureCount = 0;

            //
            // Check if the PCDMIS file content contains specific dimension which uses multi-run, if any,
            // then we need to filter the characteristics list of that specific dimension which specified 
            // in the macro description.
            //
            int alreadySetMeasurementValueNum = 1;
            // Counts the template's MeasuredValue entries that already hold text, stopping at the
            // first empty one. The result is the number of this run: 1 when none is filled, 3 when
            // two are. Only the cells at the entries' own layout positions are read.
            var tmpDataList = dataSet.DataList.Where(data => data.Key == DataTypeEnum.MeasuredValue.ToString()).ToList();
            foreach (var layoutData in tmpDataList)
            {
                var cellIndex = new CellIndex(layoutData.Row, layoutData.Column);
                if (string.IsNullOrEmpty(this.getCellValue(layoutWorkSheet.Name, cellIndex)))
                {
                    // found the first empty MeasurementValue cell.
                    break;
                }
                alreadySetMeasurementValueNum++;
            }

            // rgx1 looks for a bracketed single digit such as [2]. rgx2 looks for a '[' and a
            // digit followed by a comma, with any number of ']' characters between them. Both
            // regexes scan from the right.
            var rgx1 = new Regex(@"\[[0-9]]", RegexOptions.RightToLeft);
            var rgx2 = new Regex(@"\[[0-9]]*[,]", RegexOptions.RightToLeft);
            bool mightBeAppendMode = false;
            // Only the first characteristic's DimensionId is tested. When this is not the first
            // run and that id matches either pattern, only the trailing share of the list is kept
            // as this run, and rows are then matched by position instead of by PcdId.
            if(alreadySetMeasurementValueNum>1 && (rgx1.Match(characteristics[0].DimensionId).Success || rgx2.Match(characteristics[0].DimensionId).Success))
            {
                mightBeAppendMode = true;
                // Integer arithmetic splits the list. With 30 characteristics on run 3, 30 * 2 / 3
                // = 20 and tailChar = 10, so the last 10 characteristics form this run.
                var avgChar =
                    (int)Math.Floor((double)(characteristics.Count * (alreadySetMeasurementValueNum - 1) / alreadySetMeasurementValueNum));
                var tailChar = characteristics.Count - avgChar;
                // The report's rows follow the first run's reported characteristics.
                var firstRun = characteristics.Take(tailChar).ToList();
                // Keeps the last tailChar characteristics, then drops each one whose counterpart
                // at the same position among the first tailChar fails isReportedCharacteristic.
                // List positions then line up with table rows one to one.
                characteristics = characteristics.Skip(Math.Max(0, characteristics.Count() - tailChar)).ToList();
                characteristics = characteristics.Where((characteristic, i) => isReportedCharacteristic(firstRun[i])).ToList();
            }

            // The loop exits only through a return. NoPcdId comes from the first empty PcdId cell
            // or from a layout without a UniquePcdId entry; NoRoomAvailable comes from the room
            // check below.
            while (nowCharacteristicSetIndex < int.MaxValue)
            {
                string characteristicPcdId;

                var nowDetectLayoutData =
                    dataSet.DataList.Find(data => data.Key == DataTypeEnum.UniquePcdId.ToString());
                if (nowDetectLayoutData == null)
                {
                    return AppendMultipleRunErrorCode.NoPcdId;
                }
                
                switch (dataSet.Orientation)
                {
                    case SheetOrientationEnum.Columnwise:
                    {
                        // The row read is the start plus the rows done plus the ignored rows met.
                        // For example, with start 5 and IgnoreList {6}, index 0 reads row 5. Index
                        // 1 first hits row 6, raises the ignored count and retries at row 7.
                        var checkRowIndex = nextRows + ignoredIndexCount + nowCharacteristicSetIndex;
                        if (dataSet.IgnoreList.Contains(checkRowIndex))
                        {
                            ignoredIndexCount++;
                            // Continues without advancing nowCharacteristicSetIndex, so the same
                            // position is tried one row further on.
                            continue;
                        }

                        characteristicPcdId = this.getCellValue(layoutWorkSheet.Name,
                            new CellIndex(checkRowIndex, nowDetectLayoutData.Column));
                        break;
                    }
                    case SheetOrientationEnum.Rowwise:
                    {
                        var checkColumnIndex = nextColumns + ignoredIndexCount + nowCharacteristicSetIndex;
                        if (dataSet.IgnoreList.Contains(checkColumnIndex))
                        {
                            ignoredIndexCount++;
                            continue;
                        }

                        characteristicPcdId = this.getCellValue(layoutWorkSheet.Name,
                            new CellIndex(nowDetectLayoutData.Row, checkColumnIndex));
                        break;
                    }
                    default:
                        throw new ArgumentOutOfRangeException();
                }

                // An empty PcdId cell marks the end of the table.
                if (string.IsNullOrEmpty(characteristicPcdId))
                {
                    return AppendMultipleRunErrorCode.NoPcdId;
                }
                
                //
                // Find out if the insert PcdId in worksheet can match the dimensions of PCDMIS file、
                // if it can match, then the matched Characteristic properties can be taken out and 
                // be filled in the cells in the worksheet.
                //
                bool measureValueIsSet = false;
                bool deviationIsSet = false;
                bool outOfTolIsSet = false;
                bool maxIsSet = false;
                bool minIsSet = false;
                bool bonusIsSet = false;
                List<DataTypeEnum> setMultiRunDataSetList = new List<DataTypeEnum>();

                Characteristic matchedCharacteristic = null;
                if (mightBeAppendMode) { 
                    // Positional match. Past the end of the trimmed list, there is no
                    // characteristic for the row.
                    matchedCharacteristic = nowCharacteristicSetIndex < characteristics.Count
                        ? characteristics[nowCharacteristicSetIndex]
                        : null;
                }
                else
                {
                    // Matched by PcdId; the first characteristic with that id wins.
                    matchedCharacteristic = characteristics.Find(
                        characteristic => characteristic.PcdId == characteristicPcdId);
                }

                // When nothing matches, no cell in the row is written and every flag stays false.
                // The room check below then returns NoRoomAvailable if the data set repeats any of
                // the six types.
                if (matchedCharacteristic != null)
                {
                    totalMeasureCount++;
                    // Same rule as fillCellsWithChracteristics: a value outside the specification
                    // limits counts as out of tolerance.
                    if (matchedCharacteristic.MeasuredValue > matchedCharacteristic.UpperSpecificationLimit ||
                        matchedCharacteristic.MeasuredValue < matchedCharacteristic.LowerSpecificationLimit)
                    {
                        characteristicCountOutTol++;
                    }
                    else
                    {
                        characteristicCountInTol++;
                    }
                    // Entries are taken in DataList order. For each type, the first entry whose
                    // cell in this row is empty gets the value, and setMultiRunDataSetList skips
                    // later entries of that type.
                    foreach (var data in dataSet.DataList)
                    {
                        var cellIndex = new CellIndex(0, 0);
                        switch (dataSet.Orientation)
                        {
                            case SheetOrientationEnum.Columnwise:
                                cellIndex = new CellIndex(nextRows + ignoredIndexCount + nowCharacteristicSetIndex, data.Column);
                                break;
                            case SheetOrientationEnum.Rowwise:
                                cellIndex = new CellIndex(data.Row, nextColumns + ignoredIndexCount + nowCharacteristicSetIndex);
                                break;
                            default:
                                throw new ArgumentOutOfRangeException();
                        }

                        // Occupied cells hold earlier runs' values or the row's fixed data and are
                        // never overwritten.
                        if (!string.IsNullOrEmpty(this.getCellValue(layoutWorkSheet.Name, cellIndex)))
                        {
                            continue;
                        }

                        var type = (DataTypeEnum) Enum.Parse(typeof(DataTypeEnum), data.Key);

                        // Only the six per-run measurement types are written; PcdId, nominal
                        // values and other fixed columns are left as they are.
                        if (type != DataTypeEnum.MeasuredValue && type != DataTypeEnum.Deviation &&
                            type != DataTypeEnum.OutOfTol && type != DataTypeEnum.Min && type!= DataTypeEnum.Max && type != DataTypeEnum.Bonus)
                        {
                            continue;
                        }

                        if (setMultiRunDataSetList.Contains(type))
                        {
                            continue;
                        }

                        var useDmsFormatValue = matchedCharacteristic.UseDegreeMinSecondInAngle &&
                                                      matchedCharacteristic.isAngleValue();
                        //
                        // Set value of the type of corresponding command data in PCDMIS file
                        // 
                        double targetValue;
                        bool isBonus = false;
                        switch (type)
                        {
                            case DataTypeEnum.MeasuredValue:
                                targetValue = matchedCharacteristic.MeasuredValue;
                                measureValueIsSet = true;
                                break;
                            case DataTypeEnum.Deviation:
                                targetValue = matchedCharacteristic.Deviation;
                                deviationIsSet = true;
                                break;
                            case DataTypeEnum.OutOfTol:
                                targetValue = matchedCharacteristic.OutOfTolerance;
                                outOfTolIsSet = true;
                                break;
                            case DataTypeEnum.Min:
                                targetValue = matchedCharacteristic.Min;
                                minIsSet = true;
                                break;
                            case DataTypeEnum.Max:
                                targetValue = matchedCharacteristic.Max;
                                maxIsSet = true;
                                break;
                            case DataTypeEnum.Bonus:
                                // isBonus is true when there is no bonus; the cell is then written
                                // empty instead of 0.
                                isBonus = (matchedCharacteristic.Bonus == null);
                                targetValue = matchedCharacteristic.Bonus.GetValueOrDefault();
                                bonusIsSet = true;
                                break;
                            default:
                                targetValue = 0;
                                break;
                        }

                        var measuredValue = (isBonus) ? "" :
                            (!useDmsFormatValue)
                                ? targetValue.ToFormattedString(matchedCharacteristic.DisplayPrecision)
                                : targetValue.ToDegMinSecond();
                        var setValueAsText = useDmsFormatValue;

                        this.setCellValue(worksheetName, cellIndex, measuredValue, type,
                            setValueAsText);
                        setMultiRunDataSetList.Add(type);
                    }
                    
                    //
                    // After some fillings of cells are done, update the summaryInfo, and save it to caller.
                    //
                    summaryInfo.CharacteristicCountAll = totalMeasureCount;
                    summaryInfo.CharacteristicCountInTol = characteristicCountInTol;
                    summaryInfo.CharacteristicCountOutTol = characteristicCountOutTol;

                    // Summary cells are rewritten after every match, so they hold the running
                    // totals whenever the method returns.
                    this.fillCellsWithSummaryItem(layoutWorkSheet, summaryInfo);
                }

                // For filling summary-info repeatedly after find of corresponding pcdid, 
                // this could be a waste of performance, but it is feasible.

                //
                // Only when the specific MeasuredValue、Deviation、OutOfTol、Min、Max、Bonus command value type
                // is set to at least once and at most once, we say the operation is success,
                // otherwise, emit NoRoomAvailable information to upper applications so
                // a new sequential pcd file report could be generated with maybe new worksheet
                // and new multi-run data set.
                // We say the append operation failure when the MeasuredValue、Deviation、OutOfTol、Min、Max、Bonus command value is null，
                // this is often caused by the fact that we fill the MultiRunDataSet table with the 
                // count item (like the one which the type is "CharacteristicCountInTol", "CharacteristicCountOutTol", "CharacteristicCountAll"), so some operation will be ignored by this function.
                //
                
                if (
                    ((layoutWorkSheet.DataSet.ContainsMultipleMeasuredValueItem()) && !measureValueIsSet) ||
                    ((layoutWorkSheet.DataSet.ContainsMultipleDeviationItem()) && !deviationIsSet) ||
                    ((layoutWorkSheet.DataSet.ContainsMultipleOutOfTolItem()) && !outOfTolIsSet) ||
                    ((layoutWorkSheet.DataSet.ContainsMultipleMinItem()) && !minIsSet) ||
                    ((layoutWorkSheet.DataSet.ContainsMultipleMaxItem()) && !maxIsSet)||
                    ((layoutWorkSheet.DataSet.ContainsMultipleBonusItem()) && !bonusIsSet)
                )
                {
                    // No room is available.
                    return AppendMultipleRunErrorCode.NoRoomAvailable;
                }

                // Advances only after a row has passed the room check.
                nowCharacteristicSetIndex++;
            }

            return AppendMultipleRunErrorCode.None;
        }


        /// <summary>
        /// This method will fill cells with transaction data extracted from PCDMIS command file.
        /// </summary>
        /// <param name="statisticXmlFile"></param>
        /// <param name="characteristicDataDictionary"></param>
        /// <param name="defaultCustomFieldValues"></param>
        /// <returns></returns>
        public AppendMultipleRunErrorCode FillCellsWithPcdmisCommandData(
            string statisticXmlFile, 
            Dictionary<string, Tuple<bool, Dictionary<string, string>>> characteristicDataDictionary,
            Dictionary<string, string> defaultCustomFieldValues,
            bool customOrder)
        {
            // If append mode is enabled, the printed data will be appended into
            // data area and footer table which should be handled by calculated, 
            
            // and the order of pcd commands depends on order of KeyAndMeasureDataList.
            
            if (this.AppendMode)
            {
                // Sheets are processed in layout order. A NoRoomAvailable result stops at once,
                // leaving later sheets and this sheet's multi-run area unfilled, while the
                // workbook keeps what was already written.
                foreach (var layoutWorkSheet in TemplateLayout.WorkSheets)
                {
                    // Check out the worksheet has or not has multi-run feature.
                    bool isMultipleRun = layoutWorkSheet.DataSet?.ContainsMultipleRunItems() == true;

                    // A fresh SummaryInfo per sheet. Both append methods fill it through ref, and
                    // fillCellsInMultiRunArea reads it afterwards.
                    var summaryInfo = new SummaryInfo();
                    if (isMultipleRun)
                    {
                        if (fillCellsInAppendModeWithMultipleRun(layoutWorkSheet, 
                                statisticXmlFile, 
                                characteristicDataDictionary,
                                ref summaryInfo,
                                customOrder) == AppendMultipleRunErrorCode.NoRoomAvailable)
                        {
                            // No room is available.
                            return AppendMultipleRunErrorCode.NoRoomAvailable;
                        }
                    }
                    else
                    {
                        fillCellsInAppendMode(layoutWorkSheet, 
                            statisticXmlFile, 
                            characteristicDataDictionary,
                            defaultCustomFieldValues,
                            ref summaryInfo,
                            customOrder);
                    }
                    // Runs after the data fill, so the counts it writes come from this run.
                    fillCellsInMultiRunArea(layoutWorkSheet,
                        statisticXmlFile,
                        summaryInfo);

                }
            }
            else
            {
                // This path always returns None.
                foreach (var layoutWorkSheet in TemplateLayout.WorkSheets)
                {
                    fillCellsNoAppendMode(layoutWorkSheet, 
                        statisticXmlFile, 
                        characteristicDataDictionary,
                        defaultCustomFieldValues,
                        customOrder);
                }
            }

            return AppendMultipleRunErrorCode.None;
        }

        /// <summary>
        /// This method will export the modified Excel file to specified path.
        /// </summary>
        /// <param name="outputFileName"></param>
        /// <param name="outputFileType"></param>
        public void Export(string outputFileName, OutputFileTypeEnum outputFileType)
        {
            // EXCEL follows the template's format, not the output name's extension, so an .xlsm
            // template produces xlsm bytes even under an .xlsx name. Any value without a case
            // writes xlsx.
            switch (outputFileType)
            {
                case OutputFileTypeEnum.EXCEL:
                    if (this.isTemplateMacroEnabledWorkSheet)
                    {
                        this.exportExcelMacroEnabledFile(outputFileName);
                    }
                    else
                    {
                        this.exportExcelFile(outputFileName);
                    }
                    break;
                case OutputFileTypeEnum.CSV:
                    this.exportCsvFile(outputFileName);
                    break;
                case OutputFileTypeEnum.TXT:
                    this.exportTextFile(outputFileName);
                    break;
                default:
                    this.exportExcelFile(outputFileName);
                    break;
            }
        }

        /// <summary>
        /// 將檔案複製到暫存，以此方式來避開檔案被 lock 而無法開啟的問題
        /// </summary>
        /// <param name="fileName">被複製的檔案名稱(包含絕對路徑)</param>
        /// <param name="extensionName">被複製的檔案類型</param>
        /// <returns></returns>
        public static string CopyFileToTemporaryFile(string fileName, string extensionName = "")
        {
            // The new name is built in the temp folder from a Path.GetTempFileName base, a "." and
            // extensionName. Without an extension, the temp file name itself is used. An empty
            // string is returned when the source does not exist or when any step throws.
            try
            {
                string newFileName;
                if (File.Exists(fileName))
                {
                    newFileName = string.IsNullOrEmpty(extensionName)
                        ? Path.GetTempFileName()
                        : Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(Path.GetTempFileName())+"."+extensionName);
                    File.Copy(fileName, newFileName);
                }
                else
                {
                    return string.Empty;
                }

                return newFileName;
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Steps count positions forward from start, skipping every index in IgnoreList, and
        /// returns where it lands. This is the same index fillCellsWithChracteristics reaches after
        /// writing count characteristics from start. For example, start 5, count 3 and IgnoreList
        /// {7} visit 6, 8 and 9 and return 9, while count 0 returns start unchanged.
        /// </summary>
        private static int nextDataIndex(LayoutDataSet dataSet, int start, int count)
        {
            var index = start;
            for (var i = 0; i < count; i++)
            {
                index++;
                while (dataSet.IgnoreList.Contains(index))
                {
                    index++;
                }
            }
            return index;
        }

        /// <summary>
        /// Applies the same selection check and ReportDimension filter as
        /// fillCellsWithChracteristics in one test. It is used to trim the positional list in
        /// multi-run append.
        /// </summary>
        private bool isReportedCharacteristic(Characteristic characteristic)
        {
            if (!characteristic.IsSelected) return false;
            if (ReportDimension == ReportDimensionEnum.OutOfTolerance)
                return Math.Abs(characteristic.OutOfTolerance) >= Epsilon;
            if (ReportDimension == ReportDimensionEnum.InTolerance)
                return Math.Abs(characteristic.OutOfTolerance) <= Epsilon;
            return true;
        }

        /// <summary>
        /// A class rather than a struct, so property changes reach the caller through any
        /// reference, and the ref parameters are needed only to replace the instance.
        /// </summary>
        private class SummaryInfo
        {
            public int CharacteristicCountAll { get; set; }
            public int CharacteristicCountInTol { get; set; }
            public int CharacteristicCountOutTol { get; set; }
        }
    }
}
