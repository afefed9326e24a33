/*
 * Converts between the editor's in-memory report layout and an XML-serializable tree of
 * LayoutWorkSheet objects. The in-memory layout is per-sheet cell-to-item mappings plus data,
 * multi-run and footer-table ranges. The constructor that takes mappings and ranges flattens them
 * into WorkSheets. The XmlIgnore properties rebuild the same shapes from WorkSheets on every read,
 * so a layout loaded with XmlDeserialize can be handed back to the editor. Only WorkSheets is
 * written and read as XML. Range bounds are kept as ordered start/end strings and converted back
 * to integers when read.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Models
{
    /// <summary>
    /// Serialized under the root element name ExcelFormLayout; XmlSerializer uses the parameterless
    /// constructor when loading.
    /// </summary>
    [Serializable]
    [XmlRoot("ExcelFormLayout")]
    public class ExcelReportLayout
    {
        /// <summary>
        /// Rebuilt from WorkSheets on every get, so edits to the returned collection do not change
        /// the layout. For each sheet, header cells are added first, then data-set cells, then
        /// multi-run cells. A later entry at the same cell replaces an earlier one: if a header
        /// item and a multi-run item both sit at (4,2), the multi-run item is kept. Each sheet
        /// yields one CellMapping even when it has no cells.
        /// </summary>
        [XmlIgnore]
        public CellMappings CellMappings
        {
            get
            {
                CellMappings list = new CellMappings();
                foreach (LayoutWorkSheet worksheet in WorkSheets)
                {
                    CellMapping mapping = new CellMapping(worksheet.Name);
                    foreach (LayoutHeaderInfo headerInfo in worksheet.Header)
                    {
                        CellIndex cellIndex = new CellIndex(headerInfo.Row, headerInfo.Column);
                        DragDropItem dragdropItem = new DragDropItem(headerInfo.Key, headerInfo.Group, headerInfo.Name);
                        // Overwriting instead of calling Add means a cell repeated in the saved
                        // lists does not throw.
                        if (mapping.ContainsKey(cellIndex))
                        {
                            mapping[cellIndex] = dragdropItem;
                        }
                        else
                        {
                            mapping.Add(cellIndex, dragdropItem);
                        }
                    }

                    // A sheet saved only with headers or multi-run ranges has no DataSet and
                    // contributes no data cells here.
                    if (worksheet.DataSet != null)
                    foreach (LayoutData dataInfo in worksheet.DataSet.DataList)
                    {
                        CellIndex cellIndex = new CellIndex(dataInfo.Row, dataInfo.Column);
                        DragDropItem dragdropItem = new DragDropItem(dataInfo.Key, dataInfo.Group, dataInfo.Name);
                        if (mapping.ContainsKey(cellIndex))
                        {
                            mapping[cellIndex] = dragdropItem;
                        }
                        else
                        {
                            mapping.Add(cellIndex, dragdropItem);
                        }
                    }

                    // Items from every multi-run data set go into the same per-sheet mapping;
                    // which data set a cell came from is recoverable only through
                    // MultiRunCellRanges.
                    if (worksheet.MultiRunDataSetList != null)
                    foreach (LayoutDataSet multiRunDataSet in worksheet.MultiRunDataSetList)
                    {
                        foreach (LayoutData multiRunDataInfo in multiRunDataSet.DataList)
                        {
                            CellIndex cellIndex = new CellIndex(multiRunDataInfo.Row, multiRunDataInfo.Column);
                            DragDropItem dragdropItem = new DragDropItem(multiRunDataInfo.Key, multiRunDataInfo.Group, multiRunDataInfo.Name);
                            if (mapping.ContainsKey(cellIndex))
                            {
                                mapping[cellIndex] = dragdropItem;
                            }
                            else
                            {
                                mapping.Add(cellIndex, dragdropItem);
                            }
                        }
                    }

                    list.Add(mapping);
                }

                return list;
            }
        }
        /// <summary>
        /// Per sheet name, one CellRange for each multi-run data set whose four bounds are all
        /// present, in MultiRunDataSetList order. Sheets without such data sets get no key, so
        /// callers must check ContainsKey before indexing.
        /// </summary>
        [XmlIgnore]
        public Dictionary<string, List<CellRange>> MultiRunCellRanges
        {
            get
            {
                Dictionary<string, List<CellRange>> ranges = new Dictionary<string, List<CellRange>>();
                foreach (LayoutWorkSheet worksheet in WorkSheets)
                {
                    List<LayoutDataSet> dataSetList = worksheet.MultiRunDataSetList;
                    if (dataSetList != null)
                    {
                        foreach (LayoutDataSet dataSet in dataSetList)
                        {
                            if (dataSet.StartRow != null && dataSet.EndRow != null && dataSet.StartColumn != null && dataSet.EndColumn != null)
                            {
                                if (!ranges.ContainsKey(worksheet.Name))
                                {
                                    ranges.Add(worksheet.Name, new List<CellRange>());
                                }

                                // Convert.ToInt32 parses the stored strings, so a non-numeric
                                // bound throws here.
                                ranges[worksheet.Name].Add(new CellRange(Convert.ToInt32(dataSet.StartRow), Convert.ToInt32(dataSet.StartColumn), Convert.ToInt32(dataSet.EndRow), Convert.ToInt32(dataSet.EndColumn)));
                            }
                        }
                    }
                }

                return ranges;
            }
        }
        /// <summary>
        /// One data-area range per sheet whose DataSet has all four bounds. Dictionary.Add throws
        /// on a repeated key, so worksheet names are expected to be unique.
        /// </summary>
        [XmlIgnore]
        public Dictionary<string, CellRange> DataCellRanges
        {
            get
            {
                Dictionary<string, CellRange> ranges = new Dictionary<string, CellRange>();
                foreach (LayoutWorkSheet worksheet in WorkSheets)
                {
                    LayoutDataSet dataSet = worksheet.DataSet;
                    if (dataSet != null && dataSet.StartRow != null && dataSet.EndRow != null && dataSet.StartColumn != null && dataSet.EndColumn != null)
                    {
                        CellRange range = new CellRange(Convert.ToInt32(dataSet.StartRow), Convert.ToInt32(dataSet.StartColumn), Convert.ToInt32(dataSet.EndRow), Convert.ToInt32(dataSet.EndColumn));
                        ranges.Add(worksheet.Name, range);
                    }
                }

                return ranges;
            }
        }

        /// <summary>
        /// One footer-table range per sheet that has a FooterTable. Its bounds are converted
        /// without a null check; Convert.ToInt32 turns a null string into 0.
        /// </summary>
        [XmlIgnore]
        public Dictionary<string, CellRange> FooterTableCellRanges
        {
            get
            {
                Dictionary<string, CellRange> ranges = new Dictionary<string, CellRange>();
                foreach (LayoutWorkSheet worksheet in WorkSheets)
                {
                    LayoutFooterTable footerTable = worksheet.FooterTable;
                    if (footerTable != null)
                    {
                        CellRange range = new CellRange(Convert.ToInt32(footerTable.StartRow), Convert.ToInt32(footerTable.StartColumn), Convert.ToInt32(footerTable.EndRow), Convert.ToInt32(footerTable.EndColumn));
                        ranges.Add(worksheet.Name, range);
                    }
                }

                return ranges;
            }
        }

        /// <summary>
        /// The only persisted state: each sheet is written as a WorkSheet element, and every other
        /// property is computed from this list.
        /// </summary>
        [XmlElement("WorkSheet")]
        public List<LayoutWorkSheet> WorkSheets { get; set; } = new List<LayoutWorkSheet>();

        /// <summary>
        /// Ctor.
        /// </summary>
        public ExcelReportLayout()
        {

        }

        /// <summary>
        /// Used for initializing class with parameters
        /// </summary>
        /// <param name="cellMappings">Excel cell mappings.</param>
        /// <param name="multiRunCellRanges">Multi Run Report cell ranges for excel worksheets</param>
        /// <param name="dataAreaCellRanges">Normal case cell ranges for excel worksheets</param>
        /// <param name="footerTableAreaCellRanges">Footer Table Area cell ranges for excel worksheets</param>
        public ExcelReportLayout(CellMappings cellMappings, Dictionary<string, List<CellRange>> multiRunCellRanges, Dictionary<string, CellRange> dataAreaCellRanges, Dictionary<string, CellRange> footerTableAreaCellRanges)
        {
            // Builds WorkSheets from the editor's state; initialize decides whether each mapped
            // cell is data, multi-run data or header.
            initialize(cellMappings, multiRunCellRanges, dataAreaCellRanges, footerTableAreaCellRanges);
        }


        /// <summary>
        /// Used for initializing members
        /// </summary>
        /// <param name="cellMappings">Excel cell mappings.</param>
        /// <param name="multiRunCellRanges">Multi Run Report cell ranges for excel worksheets</param>
        /// <param name="dataAreaCellRanges">Normal case cell ranges for excel worksheets</param>
        /// <param name="footerTableAreaCellRanges">Footer Table Area cell ranges for excel worksheets</param>
        private void initialize(CellMappings cellMappings, Dictionary<string, List<CellRange>> multiRunCellRanges, Dictionary<string, CellRange> dataAreaCellRanges, Dictionary<string, CellRange> footerTableAreaCellRanges)
        {
            // The list is rebuilt from scratch, so only sheets named in the multi-run ranges, data
            // ranges or cell mappings remain.
            WorkSheets.Clear();

            // Multi-run sheets are handled first. The later loops look sheets up by name and reuse
            // them, so a sheet named in several inputs yields a single LayoutWorkSheet.
            foreach (var sheetName in multiRunCellRanges.Keys)
            {
                var worksheet = WorkSheets.Find(sheet1 => sheet1.Name == sheetName);
                if (worksheet == null)
                {
                    worksheet = new LayoutWorkSheet()
                    {
                        Name = sheetName
                    };

                    WorkSheets.Add(worksheet);
                }

                if (worksheet.MultiRunDataSetList == null)
                {
                    worksheet.MultiRunDataSetList = new List<LayoutDataSet>();
                }

                var multiRunCellRangeList = multiRunCellRanges[sheetName];
                // Data sets are appended in the order of the input range list, so position i here
                // matches range i; the cell-mapping loop below depends on that.
                worksheet.MultiRunDataSetList.Clear();

                foreach (CellRange multiRunCellRange in multiRunCellRangeList)
                {
                    // Bounds are normalised so that a range selected backwards still stores start
                    // ≤ end. For example, From (6,4) To (2,1) is saved as rows 2–6, columns 1–4.
                    var rowIndex1 = Math.Min(multiRunCellRange.FromIndex.RowIndex, multiRunCellRange.ToIndex.RowIndex);
                    var rowIndex2 = Math.Max(multiRunCellRange.FromIndex.RowIndex, multiRunCellRange.ToIndex.RowIndex);
                    var columnIndex1 = Math.Min(multiRunCellRange.FromIndex.ColumnIndex, multiRunCellRange.ToIndex.ColumnIndex);
                    var columnIndex2 = Math.Max(multiRunCellRange.FromIndex.ColumnIndex, multiRunCellRange.ToIndex.ColumnIndex);

                    LayoutDataSet currentDataSet = new LayoutDataSet()
                    {
                        StartRow = rowIndex1.ToString(),
                        EndRow = rowIndex2.ToString(),
                        StartColumn = columnIndex1.ToString(),
                        EndColumn = columnIndex2.ToString()
                    };

                    // A single-row range is marked Columnwise and a single-column range Rowwise. A
                    // 1×1 range takes the first branch, and a block wider and taller than one cell
                    // leaves Orientation at its default.
                    if (multiRunCellRange.RowCount == 1)
                    {
                        currentDataSet.Orientation = SheetOrientationEnum.Columnwise;
                    }
                    else if (multiRunCellRange.ColumnCount == 1)
                    {
                        currentDataSet.Orientation = SheetOrientationEnum.Rowwise;
                    }

                    worksheet.MultiRunDataSetList.Add(currentDataSet);
                }
            }

            foreach (var sheetName in dataAreaCellRanges.Keys)
            {
                var worksheet = WorkSheets.Find(sheet => sheet.Name == sheetName);
                if (worksheet == null)
                {
                    worksheet = new LayoutWorkSheet()
                    {
                        Name = sheetName
                    };

                    WorkSheets.Add(worksheet);
                }

                // Created here so the cell-mapping loop can add to DataSet.DataList for every
                // sheet that has a data range.
                if (worksheet.DataSet == null)
                {
                    worksheet.DataSet = new LayoutDataSet();
                }


                var dataAreaCellRange = dataAreaCellRanges[sheetName];
                int rowIndex1 = Math.Min(dataAreaCellRange.FromIndex.RowIndex, dataAreaCellRange.ToIndex.RowIndex);
                int rowIndex2 = Math.Max(dataAreaCellRange.FromIndex.RowIndex, dataAreaCellRange.ToIndex.RowIndex);
                int columnIndex1 = Math.Min(dataAreaCellRange.FromIndex.ColumnIndex, dataAreaCellRange.ToIndex.ColumnIndex);
                int columnIndex2 = Math.Max(dataAreaCellRange.FromIndex.ColumnIndex, dataAreaCellRange.ToIndex.ColumnIndex);

                worksheet.DataSet.StartRow = rowIndex1.ToString();
                worksheet.DataSet.EndRow = rowIndex2.ToString();
                worksheet.DataSet.StartColumn = columnIndex1.ToString();
                worksheet.DataSet.EndColumn = columnIndex2.ToString();

                if (dataAreaCellRange.RowCount == 1)
                {
                    worksheet.DataSet.Orientation = SheetOrientationEnum.Columnwise;
                }
                else if (dataAreaCellRange.ColumnCount == 1)
                {
                    worksheet.DataSet.Orientation = SheetOrientationEnum.Rowwise;
                }

                // A footer table is recorded only for sheets that also have a data range; a footer
                // range for any other sheet is dropped.
                if (footerTableAreaCellRanges.ContainsKey(sheetName))
                {
                    CellRange footerTableCellRange = footerTableAreaCellRanges[sheetName];

                    rowIndex1 = Math.Min(footerTableCellRange.FromIndex.RowIndex, footerTableCellRange.ToIndex.RowIndex);
                    rowIndex2 = Math.Max(footerTableCellRange.FromIndex.RowIndex, footerTableCellRange.ToIndex.RowIndex);
                    columnIndex1 = Math.Min(footerTableCellRange.FromIndex.ColumnIndex, footerTableCellRange.ToIndex.ColumnIndex);
                    columnIndex2 = Math.Max(footerTableCellRange.FromIndex.ColumnIndex, footerTableCellRange.ToIndex.ColumnIndex);

                    worksheet.FooterTable = new LayoutFooterTable()
                    {
                        StartRow = rowIndex1.ToString(),
                        EndRow = rowIndex2.ToString(),
                        StartColumn = columnIndex1.ToString(),
                        EndColumn = columnIndex2.ToString()
                    };
                }

            }

            // Each mapped cell is classified in turn. Inside the sheet's data range it becomes
            // data; otherwise, inside any multi-run range, it becomes multi-run data; otherwise it
            // becomes a header cell.
            foreach (var cellMapping in cellMappings)
            {
                var worksheet = WorkSheets.Find(sheet => sheet.Name == cellMapping.WorkSheetName);
                if (worksheet == null)
                {
                    worksheet = new LayoutWorkSheet()
                    {
                        Name = cellMapping.WorkSheetName
                    };

                    WorkSheets.Add(worksheet);
                }

                foreach (var index in cellMapping.Keys)
                {
                    // The data range is checked before the multi-run ranges, so a cell lying in
                    // both is stored only as data.
                    if (dataAreaCellRanges.ContainsKey(cellMapping.WorkSheetName) && dataAreaCellRanges[cellMapping.WorkSheetName].Contains(index))
                    {
                        LayoutData dataInfo = new LayoutData()
                        {
                            Row = index.RowIndex,
                            Column = index.ColumnIndex,
                            Group = cellMapping[index].Group,
                            Key = cellMapping[index].Key,
                            Name = cellMapping[index].Name
                        };

                        worksheet.DataSet.DataList.Add(dataInfo);
                    }
                    else
                    {
                        bool isRegistered = false;
                        if (multiRunCellRanges.ContainsKey(cellMapping.WorkSheetName))
                        {
                            // Every range is checked without breaking early, so a cell inside two
                            // overlapping multi-run ranges is added to both data sets.
                            for (int multiRunCountIndex = 0; multiRunCountIndex < multiRunCellRanges[cellMapping.WorkSheetName].Count; multiRunCountIndex++)
                            {
                                if (multiRunCellRanges[cellMapping.WorkSheetName][multiRunCountIndex].Contains(index))
                                {
                                    LayoutData dataInfo = new LayoutData()
                                    {
                                        Row = index.RowIndex,
                                        Column = index.ColumnIndex,
                                        Group = cellMapping[index].Group,
                                        Key = cellMapping[index].Key,
                                        Name = cellMapping[index].Name
                                    };

                                    // The data set list is indexed by the range's position,
                                    // relying on the order built in the first loop.
                                    worksheet.MultiRunDataSetList[multiRunCountIndex].DataList.Add(dataInfo);
                                    isRegistered = true;
                                }
                            }
                        }

                        // Cells outside every data and multi-run range fall through to the header
                        // list.
                        if (!isRegistered)
                        {
                            LayoutHeaderInfo headerInfo = new LayoutHeaderInfo
                            {
                                Row = index.RowIndex,
                                Column = index.ColumnIndex,
                                Group = cellMapping[index].Group,
                                Key = cellMapping[index].Key,
                                Name = cellMapping[index].Name
                            };

                            worksheet.Header.Add(headerInfo);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Writes this layout as XML to fileName, creating or overwriting the file.
        /// </summary>
        public void XmlSerialize(string fileName)
        {
           XmlSerializer x = new XmlSerializer(typeof(ExcelReportLayout));
           StreamWriter sw = new StreamWriter(fileName);
           XmlSerializerNamespaces nameSpace = new XmlSerializerNamespaces();
           // Mapping an empty prefix to an empty namespace stops XmlSerializer from adding
           // xmlns:xsi and xmlns:xsd attributes to the root element.
           nameSpace.Add("", "");
           x.Serialize(sw, this, nameSpace);

           sw.Flush();
           sw.Close();
        }

        /// <summary>
        /// Loads a layout written by XmlSerialize.
        /// </summary>
        public static ExcelReportLayout XmlDeserialize(string fileName)
        {
            try
            {
                XmlSerializer x = new XmlSerializer(typeof(ExcelReportLayout));
                using StreamReader sm = new StreamReader(fileName);
                var excelLayout = x.Deserialize(sm);
                sm.Dispose();
                sm.Close();

                return (ExcelReportLayout)excelLayout;
            }
            catch (Exception)
            {
                // Any failure, such as a missing file or malformed XML, returns a layout with an
                // empty WorkSheets list instead of an exception.
                return new ExcelReportLayout();
            }
        }
    }

}
