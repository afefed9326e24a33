using System;
using System.ComponentModel;
using ProtoBuf;

namespace BlueFire.Core.Data.Primitives
{
    /// <summary>
    /// The protobuf tags 10 and 11 mark subtypes; changing them breaks data already serialized.
    /// </summary>
    [ProtoContract]
    [ProtoInclude(10, typeof(Cloud))]
    [ProtoInclude(11, typeof(BoundaryPoints))]
    [Serializable]
    public abstract class Primitive : VisualItem
    {
        /// <summary>
        /// If true then the primitive will not be used in collision checking algorithms.
        /// </summary>
        [ProtoMember(1)]
        public bool IgnoreForCollisions { get; set; }

        [ProtoMember(2)]
        public bool IsInside { get; set; }

        /// <summary>
        /// If true then the normal will be rendered in addition to the primitive.
        /// </summary>
        [ProtoMember(tag: 3, DataFormat = DataFormat.Default)]
        [DefaultValue(value: true)]
        public bool ShowNormal { get; set; } = true;

        public abstract TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor);
    }
}
