/*
 * Pairs a column description with a value and the type that value should have; the descriptor and
 * type are fixed, and only Value can change.
 */
using System;

namespace LanreFen.BlueFire.Core.ImportExport
{
    public class DataItem
    {
        public DataItem(DataStructureItem dataStructureItem, Type valueType)
        {
            DataStructureItem = dataStructureItem;
            ValueType = valueType;
        }

        public DataStructureItem DataStructureItem { get; }

        public object Value { get; set; }

        public Type ValueType { get; }
    }
}
