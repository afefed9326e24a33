/*
 * Cell item grouping child items of any Item kind, starting empty.
 */
using System;
using System.Collections.Generic;

namespace BlueFire.Core.Data.Cell
{
    [Serializable]
    public class CellItemGroup : CellItem
    {
        public List<Item> Children { get; set; } = new List<Item>();
    }
}
