/*
 * Cell item subtype that adds no members of its own.
 */
using System;

namespace BlueFire.Core.Data.Cell
{
    [Serializable]
    public class BluePrint : CellItem
    {
    }
}
