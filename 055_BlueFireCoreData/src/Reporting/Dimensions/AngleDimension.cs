using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Reporting.Dimensions
{
    /// <summary>Dimension class to display angle dimension of two scene objects.</summary>
    [Serializable] public class AngleDimension : Dimension
    {
        /// <summary>Angle value response after measuring two scene items.</summary>
        public double Angle { get; set; }

        /// <summary>
        /// Length of the leader line drawn for the dimension.
        /// </summary>
        public double LeaderLineLength { get; set; }

        /// <summary>Reference key for first scene object.</summary>
        public BfKey Reference1 { get; set; }

        /// <summary>Reference key for second scene object.</summary>
        public BfKey Reference2 { get; set; }

        /// <inheritdoc />
        public override TResult Accept<TResult>(IDimensionVisitor<TResult> visitor) => visitor.Visit(this);
    }
}
