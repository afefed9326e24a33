/*
 * Settings for writing data out: the columns, delimiter, export and repository kinds, and unit
 * system. The column list starts empty and the unit system starts as UnitSystem.Units.
 */
using LanreFen.BlueFire.Core.Math.Units;
using System.Collections.Generic;

// ReSharper disable once CheckNamespace
namespace LanreFen.BlueFire.Core.ImportExport
{
    public class ExportFormat
    {
        public List<DataStructureItem> DataStructureItems { get; set; } = new List<DataStructureItem>();
        public DelimiterType Delimiter { get; set; }
        public ExportTypes ExportType { get; set; }
        public RepositoryDataType RepositoryDataType { get; set; }

        public UnitSystem UnitSystem { get; set; } = UnitSystem.Units;
    }
}
