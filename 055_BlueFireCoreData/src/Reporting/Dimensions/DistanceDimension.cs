/*
 * Report dimension holding a measured distance between two scene objects given by key. It
 * dispatches itself to the visitor's distance overload.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Reporting.Dimensions
{
    [Serializable] public class DistanceDimension : Dimension
    {
        public double Distance { get; set; }
        public double LeaderLineLength { get; set; }
        /// <summary>
        /// These keys name the two measured scene objects, as in AngleDimension.
        /// </summary>
        public BfKey Reference1 { get; set; }
        public BfKey Reference2 { get; set; }

        /// <inheritdoc />
        public override TResult Accept<TResult>(IDimensionVisitor<TResult> visitor) => visitor.Visit(this);
    }
}
