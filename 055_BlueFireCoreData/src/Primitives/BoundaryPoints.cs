using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Math;
using ProtoBuf;

namespace BlueFire.Core.Data.Primitives
{
    /// <summary>
    /// The points on the boundary of an area (protobuf subtype 11 of Primitive).
    /// </summary>
    [Serializable]
    [ProtoContract]
    public class BoundaryPoints : Primitive
    {
        [ProtoMember(1, OverwriteList = true)]
        public List<Point> Points { get; set; } = new List<Point>();

        public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
        {
            return primitiveVisitor.Visit(this);
        }
    }
}
