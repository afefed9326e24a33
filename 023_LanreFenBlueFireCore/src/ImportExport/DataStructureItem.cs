/*
 * Describes one column of tabular data by its name, column index, value type and unit type. Each
 * instance gets a fresh Guid as Id, which only the class itself can change. UnitType starts as
 * Length in both constructors.
 */
using LanreFen.BlueFire.Core.Math.Units;
using System;

namespace LanreFen.BlueFire.Core.ImportExport
{
    public class DataStructureItem
    {
        public DataStructureItem()
        {
            Id = Guid.NewGuid();
            UnitType = UnitType.Length;
        }
        public DataStructureItem(string name, int columnIndex, Type type)
        {
            Id = Guid.NewGuid();
            UnitType = UnitType.Length;

            Name = name;
            ColumnIndex = columnIndex;
            ItemType = type;
        }

        public Guid Id { get; private set; }

        public string Name { get; set; }
        public string Description { get; set; }
        public int ColumnIndex { get; set; }
        public Type ItemType { get; set; }
        public UnitType UnitType { get; set; }
    }
}
