/*
 * Physical item marked relevant for planning and snappable; its interface members come from
 * PhysicalItem.
 */
using System;
using BlueFire.Core.Data.Interfaces;

namespace BlueFire.Core.Data.Cell
{
    [Serializable]
    public class CellItem : PhysicalItem, IRelevantForPlanning, ISnapable
    {

    }
}
