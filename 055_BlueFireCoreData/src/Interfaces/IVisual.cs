/*
 * Contract for anything drawn in the scene: identity, name and layer are read-only, while
 * geometry, placement and appearance settings are writable, and PhysicalParent holds the key of a
 * parent item.
 */
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Data;
using BlueFire.Core.Data.Primitives;
using System.Collections.Generic;
using BlueFire.Core.Data.Cell;

namespace BlueFire.Core.Data.Interfaces
{
    public interface IVisual
    {
        BfKey Id { get; }

        string Name { get; }

        /// <summary>
        /// A GraphicLayer flag value, so one item may sit on several layers at once.
        /// </summary>
        GraphicLayer Layer { get; }

        List<Primitive> Primitives { get; set; }

        Transform Transform { get; set; }

        Material Material { get; set; }

        VisibilityStyle VisibilityStyle { get; set; }

        Color Color { get; set; }

        bool IsVisible { get; set; }

        bool IsTransparent { get; set; }

        bool ShowCoordinatesFrame { get; set; }

        BfKey PhysicalParent { get; set; }
    }
}
