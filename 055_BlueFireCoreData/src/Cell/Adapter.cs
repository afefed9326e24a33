/*
 * Cell item that also carries a list of attach primitives, starting empty.
 */
using BlueFire.Core.Data.Primitives;
using System;
using System.Collections.Generic;

namespace BlueFire.Core.Data.Cell
{
    [Serializable]
    public class Adapter : CellItem
    {
        public List<Primitive> AttachPrimitives { get; set; } = new List<Primitive>();
    }
}
