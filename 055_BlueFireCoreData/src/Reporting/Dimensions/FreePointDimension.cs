/*
 * Report dimension between two scene objects given by key, each paired with its own Transform. It
 * stores the measured result as a Vector rather than a scalar distance and dispatches itself to
 * the visitor's free-point overload.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
namespace BlueFire.Core.Data.Reporting.Dimensions
{
    [Serializable] public class FreePointDimension : Dimension
    {
        public Vector Distance { get; set; }

        public BfKey Reference1 { get; set; }

        public Transform Offset1 { get; set; }

        public BfKey Reference2 { get; set; }

        public Transform Offset2 { get; set; }

        /// <inheritdoc />
        public override TResult Accept<TResult>(IDimensionVisitor<TResult> visitor) => visitor.Visit(this);
    }
}
