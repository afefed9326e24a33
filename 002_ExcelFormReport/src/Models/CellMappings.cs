using System.Collections.Generic;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Models
{
    /// <summary>
    /// Used for holding excel sheets and dragdrop dictionary items which registered by user.
    /// </summary>
    public class CellMappings : List<CellMapping>
    {
        /// <summary>
        /// Ctor.
        /// </summary>
        public CellMappings()
        {

        }

        /// <summary>
        /// Used for registering dragdrop item which dropped on worksheet cell.
        /// </summary>
        /// <param name="worksheetName">Worksheet name</param>
        /// <param name="cellIndex">Excel cell index</param>
        /// <param name="item">Dropped dragdrop item</param>
        public void RegisterItem(string worksheetName, CellIndex cellIndex, DragDropItem item)
        {
            // Worksheet names are matched exactly, so names differing only in case get separate
            // mappings.
            var wsMapInf = Find(mapping => mapping.WorkSheetName == worksheetName);
            if (wsMapInf == null)
            {
                // The first item dropped on a sheet creates that sheet's mapping, so a mapping is
                // never added empty.
                wsMapInf = new CellMapping(worksheetName)
                {
                    { cellIndex, item }
                };

                Add(wsMapInf);
            }
            else
            {
                if (!wsMapInf.ContainsKey(cellIndex))
                {
                    wsMapInf.Add(cellIndex, item);
                }
                else
                {
                    // Dropping onto an occupied cell replaces the earlier item; each cell holds at
                    // most one item.
                    wsMapInf[cellIndex] = item;
                }
            }
        }

        /// <summary>
        /// Used for unregistering dragdrop item which removed from worksheet cell
        /// </summary>
        /// <param name="worksheetName">Worksheet name</param>
        /// <param name="cellIndex">Excel cell index</param>
        public void Unregister(string worksheetName, CellIndex cellIndex)
        {
            var wsMapInf = Find(mapping => mapping.WorkSheetName == worksheetName);
            if (wsMapInf == null)
            {
                // Unregistering on an unknown sheet is a no-op. A sheet whose last cell is removed
                // keeps its empty mapping.
                return;
            }
            if (wsMapInf.ContainsKey(cellIndex))
            {
                wsMapInf.Remove(cellIndex);
            }
        }
    }

    /// <summary>
    /// Class for holding excel cell to dragdrop item dictionary.
    /// </summary>
    public class CellMapping : Dictionary<CellIndex, DragDropItem>
    {
        /// <summary>
        /// Excel worksheet name
        /// </summary>
        public string WorkSheetName { get; set; }

        /// <summary>
        /// Ctor.
        /// </summary>
        public CellMapping()
        {

        }

        /// <summary>
        /// Ctor.
        /// </summary>
        /// <param name="workSheetName">Excel worksheet name</param>
        public CellMapping(string workSheetName)
        {
            WorkSheetName = workSheetName;
        }
    }
}
