/*
 * Pairs a vertex index with an integer hash and supplies a shared comparer that orders such pairs
 * by hash alone, so sorting places vertices with equal hashes next to each other.
 */
using System;
using System.Collections.Generic;

// ReSharper disable InconsistentNaming
namespace LanreFen.BlueFire.Core.Math.Meshing.Decimation
{
    internal struct DecimationBorderVertex
    {
        public int _index;
        public int _hash;

        public DecimationBorderVertex(int index, int hash)
        {
            _index = index;
            _hash = hash;
        }
    }

    internal class DecimationBorderVertexComparer : IComparer<DecimationBorderVertex>
    {
        public static readonly DecimationBorderVertexComparer Instance = new DecimationBorderVertexComparer();

        public int Compare(DecimationBorderVertex x, DecimationBorderVertex y)
        {
            // The index plays no part, so two pairs with equal hashes compare as 0 whatever their
            // indices.
            return x._hash.CompareTo(y._hash);
        }
    }
}
