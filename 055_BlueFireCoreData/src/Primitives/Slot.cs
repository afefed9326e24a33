/*
 * A slot primitive given by length, width, corner radius and slot type, drawn as edge lines. It
 * implements the planar, axis and point primitive interfaces, dispatches to visitors, and defines
 * equality by its dimensions and type alone.
 */
using System;
using BlueFire.Core.Data.Interfaces;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Primitives
{
    [Serializable]
    public class Slot : Primitive, IPlanarPrimitive, IAxisPrimitive, IPointPrimitive
    {
        public Slot()
        {
            // This replaces the base default so that a slot shows as its outline.
            VisibilityStyle = VisibilityStyle.EdgeLine;
        }

        public double CornerRadius { get; set; }
        public double Width { get; set; }
        public double Length { get; set; }
        public SlotType SlotType { get; set; }

        public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
        {
            return primitiveVisitor.Visit(this);
        }

        public override string ToString()
        {
            // Only the length appears in the text, so slots that differ only in width or radius
            // print the same.
            return $"Slot with Length:{Length}";
        }

        /// <summary>
        /// This checks null first and then reference identity before comparing values, so comparing
        /// an instance with itself returns at once.
        /// </summary>
        public bool Equals(Slot obj)
        {
            if (obj == null) { return false; }
            if (ReferenceEquals(objA: this, objB: obj)) { return true; }

            // The three dimensions are compared through BfMath.Equals and the slot type exactly;
            // placement is not part of the comparison.
            return BfMath.Equals(Width, obj.Width) && BfMath.Equals(Length, obj.Length) &&
                   BfMath.Equals(CornerRadius, obj.CornerRadius) && SlotType == obj.SlotType;
        }

        public override bool Equals(object other)
        {
            // A non-Slot or null argument gives false before the typed comparison runs.
            if (!(other is Slot obj)) { return false; }
            return Equals(obj);
        }
    }
}
