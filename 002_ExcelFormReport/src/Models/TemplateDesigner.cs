/*
 * Links an Excel template file to its companion layout XML file and holds the cell mappings,
 * per-sheet cell ranges and per-sheet ignore lists read from it or written to it. The constructor
 * that takes a path loads the layout at once. WriteLayoutXmlFile builds an ExcelReportLayout from
 * the current state, sorts each data set and attaches the ignore lists before serializing.
 */
using ExcelFormReport.Properties;
using System;
using System.Collections.Generic;
using System.IO;
using Telerik.Windows.Controls;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Models
{
    public class TemplateDesigner
    {
        public string ExcelTemplateFile { get; set; }
        
        public CellMappings ItemMappings { get; set; }
        
        public Dictionary<string, List<CellRange>> MultiRunCellRanges { get; set; }

        public Dictionary<string, CellRange> DataCellRanges { get; set; }

        public Dictionary<string, List<int>> DataAreaIgnoreList { get; set; }

        public Dictionary<string, CellRange> FooterTableCellRanges { get; set; }

        public TemplateDesigner()
        {
        }

        public TemplateDesigner(string excelTemplateFile)
        {
            ExcelTemplateFile = excelTemplateFile;
            ReadLayoutXmlFile();
        }

        /// <summary>
        /// Example: "Templates\Report.xlsx" gives "Templates\Report.layout.xml"; only the last
        /// extension is replaced.
        /// </summary>
        public static string CreateLayoutFileName(string excelTemplateFile)
        {
            string root = Path.GetDirectoryName(excelTemplateFile);
            string file = Path.GetFileNameWithoutExtension(excelTemplateFile) + ".layout.xml";
            return Path.Combine(root, file);
        }

        /// <summary>
        /// ExcelTemplateFile must be set first; the mapping and range properties are assigned
        /// straight from the loaded layout.
        /// </summary>
        public void ReadLayoutXmlFile()
        {
            ExcelReportLayout layout = ExcelReportLayout.XmlDeserialize(CreateLayoutFileName(ExcelTemplateFile));
            ItemMappings = layout.CellMappings;
            MultiRunCellRanges = layout.MultiRunCellRanges;
            DataCellRanges = layout.DataCellRanges;
            FooterTableCellRanges = layout.FooterTableCellRanges;

            // Check ignore list
            DataAreaIgnoreList = new Dictionary<string, List<int>>();
            // A sheet gets an entry only if its ignore list is non-null and non-empty; a repeated
            // sheet name makes Dictionary.Add throw.
            foreach (var item in layout.WorkSheets)
            {
                if (item.DataSet.IgnoreList != null)
                {
                    if (item.DataSet.IgnoreList.Count > 0)
                    {
                        DataAreaIgnoreList.Add(item.Name, item.DataSet.IgnoreList);
                    }
                }
            }
        }

        /// <summary>
        /// DataAreaIgnoreList must be set before this is called, because ContainsKey is called on
        /// it for each sheet.
        /// </summary>
        public void WriteLayoutXmlFile()
        {
            if (!File.Exists(ExcelTemplateFile))
            {
                throw new FileNotFoundException();
            }

            ExcelReportLayout layout = new ExcelReportLayout(ItemMappings, MultiRunCellRanges, DataCellRanges, FooterTableCellRanges);
            // Sort multirun report data items by cell Index
            foreach (var item in layout.WorkSheets)
            {
                item.DataSet.SortDataSetByCellIndex();
                foreach (var multirunItem in item.MultiRunDataSetList)
                {
                    multirunItem.SortDataSetByCellIndex();
                }

                // Add ignore list
                if (DataAreaIgnoreList.ContainsKey(item.Name))
                {
                    // An empty list is set to null so that the sheet's ignore list is left out of
                    // the XML, which matches reading, where empty lists are skipped.
                    item.DataSet.IgnoreList = DataAreaIgnoreList[item.Name];
                    if (item.DataSet.IgnoreList.Count == 0)
                    {
                        item.DataSet.IgnoreList = null;
                    }
                }
            }

            string layoutFile = CreateLayoutFileName(ExcelTemplateFile);
            layout.XmlSerialize(layoutFile);
        }
    }
}
