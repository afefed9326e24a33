/*
 * Visual item that also exposes a settable list of primitives to snap to.
 */
using BlueFire.Core.Data.Primitives;
using LanreFen.BlueFire.Core.Math;
using System.Collections.Generic;

namespace BlueFire.Core.Data.Interfaces
{
    public interface ISnapable : IVisual
    {
        List<Primitive> SnappingPrimitives { get; set; }
    }
}
