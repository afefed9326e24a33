/*
 * Serializable record relating a primary and a secondary primitive under an alignment mode, offset
 * and reverse flag, alongside a stored primary transform.
 */
using LanreFen.BlueFire.Core.Math;
using System;
using BlueFire.Core.Data.Primitives;
using ProtoBuf;

namespace BlueFire.Core.Data.Alignments
{
    [Serializable]
    public class AlignmentConstraint
    {
        public Transform OriginalPrimaryTransform { get; set; }
        public Primitive Primary { get; set; }
        public Primitive Secondary { get; set; }
        public AlignmentMode Mode { get; set; }
        public double Offset { get; set; }
        public bool Reverse { get; set; }
    }
}
