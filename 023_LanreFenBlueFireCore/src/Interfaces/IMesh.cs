/*
 * Mesh stored as a settable list of points and a flat settable list of int face indices.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IMesh
    {
        List<Point> Points { get; set; }
        List<int> FaceIndices { get; set; }
    }
}
